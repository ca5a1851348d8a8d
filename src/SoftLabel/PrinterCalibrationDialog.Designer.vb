<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrinterCalibrationDialog
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrinterCalibrationDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lblPrinterInUse = New System.Windows.Forms.Label
        Me.lblPrinterName = New System.Windows.Forms.Label
        Me.btnCalib = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkAutoCenter = New System.Windows.Forms.CheckBox
        Me.updwYOffset = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwXOffset = New Syrivik.Windows.Forms.DimensionUpDown
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.updwHReal = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwHNomin = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwWReal = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwWNomin = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwYScale = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwXScale = New Syrivik.Windows.Forms.DimensionUpDown
        Me.btnReset = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        'lblPrinterInUse
        '
        resources.ApplyResources(Me.lblPrinterInUse, "lblPrinterInUse")
        Me.lblPrinterInUse.Name = "lblPrinterInUse"
        '
        'lblPrinterName
        '
        resources.ApplyResources(Me.lblPrinterName, "lblPrinterName")
        Me.lblPrinterName.Name = "lblPrinterName"
        '
        'btnCalib
        '
        resources.ApplyResources(Me.btnCalib, "btnCalib")
        Me.btnCalib.Name = "btnCalib"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.chkAutoCenter)
        Me.GroupBox1.Controls.Add(Me.updwYOffset)
        Me.GroupBox1.Controls.Add(Me.updwXOffset)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkAutoCenter
        '
        resources.ApplyResources(Me.chkAutoCenter, "chkAutoCenter")
        Me.chkAutoCenter.Name = "chkAutoCenter"
        Me.chkAutoCenter.UseVisualStyleBackColor = True
        '
        'updwYOffset
        '
        resources.ApplyResources(Me.updwYOffset, "updwYOffset")
        Me.updwYOffset.DecimalPlaces = 2
        Me.updwYOffset.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwYOffset.MainLabeltext = "Verticale (Y)"
        Me.updwYOffset.MainLabelVisible = True
        Me.updwYOffset.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.updwYOffset.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwYOffset.Minimum = New Decimal(New Integer() {30, 0, 0, -2147483648})
        Me.updwYOffset.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwYOffset.Name = "updwYOffset"
        Me.updwYOffset.UnitLabelText = "unit"
        Me.updwYOffset.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwXOffset
        '
        Me.updwXOffset.DecimalPlaces = 2
        Me.updwXOffset.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwXOffset, "updwXOffset")
        Me.updwXOffset.MainLabeltext = "Orizzontale (X)"
        Me.updwXOffset.MainLabelVisible = True
        Me.updwXOffset.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.updwXOffset.MaximumSize = New System.Drawing.Size(230, 20)
        Me.updwXOffset.Minimum = New Decimal(New Integer() {30, 0, 0, -2147483648})
        Me.updwXOffset.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwXOffset.Name = "updwXOffset"
        Me.updwXOffset.UnitLabelText = "unit"
        Me.updwXOffset.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.updwHReal)
        Me.GroupBox2.Controls.Add(Me.updwHNomin)
        Me.GroupBox2.Controls.Add(Me.updwWReal)
        Me.GroupBox2.Controls.Add(Me.updwWNomin)
        Me.GroupBox2.Controls.Add(Me.updwYScale)
        Me.GroupBox2.Controls.Add(Me.updwXScale)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'updwHReal
        '
        Me.updwHReal.DecimalPlaces = 2
        Me.updwHReal.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwHReal, "updwHReal")
        Me.updwHReal.MainLabeltext = "Altezza stampa"
        Me.updwHReal.MainLabelVisible = True
        Me.updwHReal.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwHReal.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwHReal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwHReal.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwHReal.Name = "updwHReal"
        Me.updwHReal.UnitLabelText = "unit"
        Me.updwHReal.Value = New Decimal(New Integer() {140, 0, 0, 0})
        '
        'updwHNomin
        '
        Me.updwHNomin.DecimalPlaces = 2
        Me.updwHNomin.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwHNomin, "updwHNomin")
        Me.updwHNomin.MainLabeltext = "Altezza indicata"
        Me.updwHNomin.MainLabelVisible = True
        Me.updwHNomin.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwHNomin.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwHNomin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwHNomin.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwHNomin.Name = "updwHNomin"
        Me.updwHNomin.UnitLabelText = "unit"
        Me.updwHNomin.Value = New Decimal(New Integer() {140, 0, 0, 0})
        '
        'updwWReal
        '
        Me.updwWReal.DecimalPlaces = 2
        Me.updwWReal.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwWReal, "updwWReal")
        Me.updwWReal.MainLabeltext = "Larghezza stampa"
        Me.updwWReal.MainLabelVisible = True
        Me.updwWReal.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwWReal.MaximumSize = New System.Drawing.Size(230, 20)
        Me.updwWReal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwWReal.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwWReal.Name = "updwWReal"
        Me.updwWReal.UnitLabelText = "unit"
        Me.updwWReal.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updwWNomin
        '
        Me.updwWNomin.DecimalPlaces = 2
        Me.updwWNomin.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwWNomin, "updwWNomin")
        Me.updwWNomin.MainLabeltext = "Larghezza indicata"
        Me.updwWNomin.MainLabelVisible = True
        Me.updwWNomin.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwWNomin.MaximumSize = New System.Drawing.Size(230, 20)
        Me.updwWNomin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwWNomin.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwWNomin.Name = "updwWNomin"
        Me.updwWNomin.UnitLabelText = "unit"
        Me.updwWNomin.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updwYScale
        '
        resources.ApplyResources(Me.updwYScale, "updwYScale")
        Me.updwYScale.DecimalPlaces = 2
        Me.updwYScale.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwYScale.MainLabeltext = "Scala verticale"
        Me.updwYScale.MainLabelVisible = True
        Me.updwYScale.Maximum = New Decimal(New Integer() {110, 0, 0, 0})
        Me.updwYScale.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwYScale.Minimum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.updwYScale.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwYScale.Name = "updwYScale"
        Me.updwYScale.UnitLabelText = "%"
        Me.updwYScale.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updwXScale
        '
        Me.updwXScale.DecimalPlaces = 2
        Me.updwXScale.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwXScale, "updwXScale")
        Me.updwXScale.MainLabeltext = "Scala orizzontale"
        Me.updwXScale.MainLabelVisible = True
        Me.updwXScale.Maximum = New Decimal(New Integer() {110, 0, 0, 0})
        Me.updwXScale.MaximumSize = New System.Drawing.Size(230, 20)
        Me.updwXScale.Minimum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.updwXScale.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwXScale.Name = "updwXScale"
        Me.updwXScale.UnitLabelText = "%"
        Me.updwXScale.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        '
        'PrinterCalibrationDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCalib)
        Me.Controls.Add(Me.lblPrinterName)
        Me.Controls.Add(Me.lblPrinterInUse)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrinterCalibrationDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPrinterInUse As System.Windows.Forms.Label
    Friend WithEvents lblPrinterName As System.Windows.Forms.Label
    Friend WithEvents btnCalib As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents updwYOffset As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwXOffset As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents updwYScale As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwXScale As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwHReal As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwHNomin As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwWReal As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwWNomin As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkAutoCenter As System.Windows.Forms.CheckBox
End Class
