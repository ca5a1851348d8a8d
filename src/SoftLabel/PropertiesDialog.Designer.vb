<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertiesDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertiesDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TheErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkPrintable = New System.Windows.Forms.CheckBox
        Me.chkEditableInProject = New System.Windows.Forms.CheckBox
        Me.TheTabControl = New System.Windows.Forms.TabControl
        Me.TabPageGraphics = New System.Windows.Forms.TabPage
        Me.grpDimensioni = New System.Windows.Forms.GroupBox
        Me.lblDimensions = New System.Windows.Forms.Label
        Me.updwFormatH = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwRoundingRadius = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwMarginH = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwMarginW = New Syrivik.Windows.Forms.DimensionUpDown
        Me.lblOriginal = New System.Windows.Forms.Label
        Me.updwPercentH = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwPercentW = New Syrivik.Windows.Forms.DimensionUpDown
        Me.lblOriginalTag = New System.Windows.Forms.Label
        Me.updwFormatW = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwPosY = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwPosX = New Syrivik.Windows.Forms.DimensionUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPageBarcode = New System.Windows.Forms.TabPage
        Me.grpBarcode = New System.Windows.Forms.GroupBox
        Me.TheBarcodePropertySheet = New Syrivik.Windows.Forms.AGE.BarcodePropertySheet
        Me.TabPageCurvedText = New System.Windows.Forms.TabPage
        Me.grpCurvedText = New System.Windows.Forms.GroupBox
        Me.TheCurvedTextPropertySheet = New CurvedTextPropertySheet
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TheErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TheTabControl.SuspendLayout()
        Me.TabPageGraphics.SuspendLayout()
        Me.grpDimensioni.SuspendLayout()
        Me.TabPageBarcode.SuspendLayout()
        Me.grpBarcode.SuspendLayout()
        Me.TabPageCurvedText.SuspendLayout()
        Me.grpCurvedText.SuspendLayout()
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
        'TheErrorProvider
        '
        Me.TheErrorProvider.ContainerControl = Me
        '
        'chkPrintable
        '
        resources.ApplyResources(Me.chkPrintable, "chkPrintable")
        Me.chkPrintable.Checked = True
        Me.chkPrintable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintable.Name = "chkPrintable"
        Me.chkPrintable.UseVisualStyleBackColor = True
        '
        'chkEditableInProject
        '
        resources.ApplyResources(Me.chkEditableInProject, "chkEditableInProject")
        Me.chkEditableInProject.Name = "chkEditableInProject"
        Me.chkEditableInProject.UseVisualStyleBackColor = True
        '
        'TheTabControl
        '
        resources.ApplyResources(Me.TheTabControl, "TheTabControl")
        Me.TheTabControl.Controls.Add(Me.TabPageGraphics)
        Me.TheTabControl.Controls.Add(Me.TabPageBarcode)
        Me.TheTabControl.Controls.Add(Me.TabPageCurvedText)
        Me.TheTabControl.Name = "TheTabControl"
        Me.TheTabControl.SelectedIndex = 0
        '
        'TabPageGraphics
        '
        Me.TabPageGraphics.Controls.Add(Me.grpDimensioni)
        resources.ApplyResources(Me.TabPageGraphics, "TabPageGraphics")
        Me.TabPageGraphics.Name = "TabPageGraphics"
        Me.TabPageGraphics.UseVisualStyleBackColor = True
        '
        'grpDimensioni
        '
        resources.ApplyResources(Me.grpDimensioni, "grpDimensioni")
        Me.grpDimensioni.Controls.Add(Me.lblDimensions)
        Me.grpDimensioni.Controls.Add(Me.updwFormatH)
        Me.grpDimensioni.Controls.Add(Me.updwRoundingRadius)
        Me.grpDimensioni.Controls.Add(Me.updwMarginH)
        Me.grpDimensioni.Controls.Add(Me.updwMarginW)
        Me.grpDimensioni.Controls.Add(Me.lblOriginal)
        Me.grpDimensioni.Controls.Add(Me.updwPercentH)
        Me.grpDimensioni.Controls.Add(Me.updwPercentW)
        Me.grpDimensioni.Controls.Add(Me.lblOriginalTag)
        Me.grpDimensioni.Controls.Add(Me.updwFormatW)
        Me.grpDimensioni.Controls.Add(Me.updwPosY)
        Me.grpDimensioni.Controls.Add(Me.updwPosX)
        Me.grpDimensioni.Controls.Add(Me.Label2)
        Me.grpDimensioni.Controls.Add(Me.Label1)
        Me.grpDimensioni.MinimumSize = New System.Drawing.Size(309, 222)
        Me.grpDimensioni.Name = "grpDimensioni"
        Me.grpDimensioni.TabStop = False
        '
        'lblDimensions
        '
        resources.ApplyResources(Me.lblDimensions, "lblDimensions")
        Me.lblDimensions.Name = "lblDimensions"
        '
        'updwFormatH
        '
        Me.updwFormatH.DecimalPlaces = 2
        Me.updwFormatH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwFormatH, "updwFormatH")
        Me.updwFormatH.MainLabeltext = "Dimension"
        Me.updwFormatH.MainLabelVisible = False
        Me.updwFormatH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwFormatH.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwFormatH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwFormatH.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwFormatH.Name = "updwFormatH"
        Me.updwFormatH.UnitLabelText = "unit"
        Me.updwFormatH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwRoundingRadius
        '
        Me.updwRoundingRadius.DecimalPlaces = 2
        Me.updwRoundingRadius.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwRoundingRadius, "updwRoundingRadius")
        Me.updwRoundingRadius.MainLabeltext = "Raggio di curvatura per angoli smussati"
        Me.updwRoundingRadius.MainLabelVisible = True
        Me.updwRoundingRadius.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.updwRoundingRadius.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwRoundingRadius.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwRoundingRadius.Name = "updwRoundingRadius"
        Me.updwRoundingRadius.UnitLabelText = "unit"
        Me.updwRoundingRadius.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwMarginH
        '
        Me.updwMarginH.DecimalPlaces = 2
        Me.updwMarginH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwMarginH, "updwMarginH")
        Me.updwMarginH.MainLabeltext = "Dimension"
        Me.updwMarginH.MainLabelVisible = False
        Me.updwMarginH.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.updwMarginH.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwMarginH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwMarginH.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwMarginH.Name = "updwMarginH"
        Me.updwMarginH.UnitLabelText = "unit"
        Me.updwMarginH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwMarginW
        '
        Me.updwMarginW.DecimalPlaces = 2
        Me.updwMarginW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwMarginW, "updwMarginW")
        Me.updwMarginW.MainLabeltext = "Margini"
        Me.updwMarginW.MainLabelVisible = True
        Me.updwMarginW.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.updwMarginW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwMarginW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwMarginW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwMarginW.Name = "updwMarginW"
        Me.updwMarginW.UnitLabelText = "unit"
        Me.updwMarginW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblOriginal
        '
        resources.ApplyResources(Me.lblOriginal, "lblOriginal")
        Me.lblOriginal.Name = "lblOriginal"
        '
        'updwPercentH
        '
        Me.updwPercentH.DecimalPlaces = 1
        resources.ApplyResources(Me.updwPercentH, "updwPercentH")
        Me.updwPercentH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwPercentH.MainLabeltext = "Dimension"
        Me.updwPercentH.MainLabelVisible = False
        Me.updwPercentH.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updwPercentH.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwPercentH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwPercentH.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwPercentH.Name = "updwPercentH"
        Me.updwPercentH.UnitLabelText = "%"
        Me.updwPercentH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwPercentW
        '
        Me.updwPercentW.DecimalPlaces = 1
        resources.ApplyResources(Me.updwPercentW, "updwPercentW")
        Me.updwPercentW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwPercentW.MainLabeltext = "Scala"
        Me.updwPercentW.MainLabelVisible = True
        Me.updwPercentW.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updwPercentW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwPercentW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwPercentW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwPercentW.Name = "updwPercentW"
        Me.updwPercentW.UnitLabelText = "%"
        Me.updwPercentW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblOriginalTag
        '
        resources.ApplyResources(Me.lblOriginalTag, "lblOriginalTag")
        Me.lblOriginalTag.Name = "lblOriginalTag"
        '
        'updwFormatW
        '
        Me.updwFormatW.DecimalPlaces = 2
        Me.updwFormatW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwFormatW, "updwFormatW")
        Me.updwFormatW.MainLabeltext = ""
        Me.updwFormatW.MainLabelVisible = False
        Me.updwFormatW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwFormatW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwFormatW.Name = "updwFormatW"
        Me.updwFormatW.UnitLabelText = "unit"
        Me.updwFormatW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwPosY
        '
        Me.updwPosY.DecimalPlaces = 2
        Me.updwPosY.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwPosY, "updwPosY")
        Me.updwPosY.MainLabeltext = "Dimension"
        Me.updwPosY.MainLabelVisible = False
        Me.updwPosY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwPosY.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwPosY.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.updwPosY.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwPosY.Name = "updwPosY"
        Me.updwPosY.UnitLabelText = "unit"
        Me.updwPosY.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwPosX
        '
        Me.updwPosX.DecimalPlaces = 2
        Me.updwPosX.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwPosX, "updwPosX")
        Me.updwPosX.MainLabeltext = "Posizione"
        Me.updwPosX.MainLabelVisible = True
        Me.updwPosX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwPosX.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwPosX.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.updwPosX.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwPosX.Name = "updwPosX"
        Me.updwPosX.UnitLabelText = "unit"
        Me.updwPosX.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabPageBarcode
        '
        Me.TabPageBarcode.Controls.Add(Me.grpBarcode)
        resources.ApplyResources(Me.TabPageBarcode, "TabPageBarcode")
        Me.TabPageBarcode.Name = "TabPageBarcode"
        Me.TabPageBarcode.UseVisualStyleBackColor = True
        '
        'grpBarcode
        '
        resources.ApplyResources(Me.grpBarcode, "grpBarcode")
        Me.grpBarcode.Controls.Add(Me.TheBarcodePropertySheet)
        Me.grpBarcode.MinimumSize = New System.Drawing.Size(309, 222)
        Me.grpBarcode.Name = "grpBarcode"
        Me.grpBarcode.TabStop = False
        '
        'TheBarcodePropertySheet
        '
        resources.ApplyResources(Me.TheBarcodePropertySheet, "TheBarcodePropertySheet")
        Me.TheBarcodePropertySheet.Name = "TheBarcodePropertySheet"
        '
        'TabPageCurvedText
        '
        Me.TabPageCurvedText.Controls.Add(Me.grpCurvedText)
        resources.ApplyResources(Me.TabPageCurvedText, "TabPageCurvedText")
        Me.TabPageCurvedText.Name = "TabPageCurvedText"
        Me.TabPageCurvedText.UseVisualStyleBackColor = True
        '
        'grpCurvedText
        '
        resources.ApplyResources(Me.grpCurvedText, "grpCurvedText")
        Me.grpCurvedText.Controls.Add(Me.TheCurvedTextPropertySheet)
        Me.grpCurvedText.Name = "grpCurvedText"
        Me.grpCurvedText.TabStop = False
        '
        'TheCurvedTextPropertySheet
        '
        resources.ApplyResources(Me.TheCurvedTextPropertySheet, "TheCurvedTextPropertySheet")
        Me.TheCurvedTextPropertySheet.Context = Nothing
        Me.TheCurvedTextPropertySheet.Name = "TheCurvedTextPropertySheet"
        Me.TheCurvedTextPropertySheet.Project = Nothing
        Me.TheCurvedTextPropertySheet.Target = Nothing
        '
        'PropertiesDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TheTabControl)
        Me.Controls.Add(Me.chkEditableInProject)
        Me.Controls.Add(Me.chkPrintable)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertiesDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TheErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TheTabControl.ResumeLayout(False)
        Me.TabPageGraphics.ResumeLayout(False)
        Me.grpDimensioni.ResumeLayout(False)
        Me.grpDimensioni.PerformLayout()
        Me.TabPageBarcode.ResumeLayout(False)
        Me.grpBarcode.ResumeLayout(False)
        Me.TabPageCurvedText.ResumeLayout(False)
        Me.grpCurvedText.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TheErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkPrintable As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditableInProject As System.Windows.Forms.CheckBox
    Friend WithEvents TheTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageBarcode As System.Windows.Forms.TabPage
    Friend WithEvents grpBarcode As System.Windows.Forms.GroupBox
    Friend WithEvents TheBarcodePropertySheet As Syrivik.Windows.Forms.AGE.BarcodePropertySheet
    Friend WithEvents TabPageGraphics As System.Windows.Forms.TabPage
    Friend WithEvents grpDimensioni As System.Windows.Forms.GroupBox
    Friend WithEvents updwFormatH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwRoundingRadius As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwMarginH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwMarginW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents lblOriginal As System.Windows.Forms.Label
    Friend WithEvents updwPercentH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwPercentW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents lblOriginalTag As System.Windows.Forms.Label
    Friend WithEvents updwPosY As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwPosX As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updwFormatW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents lblDimensions As System.Windows.Forms.Label
    Friend WithEvents TabPageCurvedText As System.Windows.Forms.TabPage
    Friend WithEvents grpCurvedText As System.Windows.Forms.GroupBox
    Friend WithEvents TheCurvedTextPropertySheet As CurvedTextPropertySheet
End Class
