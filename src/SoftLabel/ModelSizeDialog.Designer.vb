<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelSizeDialog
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
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModelSizeDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.grpDimensioni = New System.Windows.Forms.GroupBox()
        Me.lblPageDirection = New System.Windows.Forms.Label()
        Me.optPortrait = New System.Windows.Forms.RadioButton()
        Me.optLandscape = New System.Windows.Forms.RadioButton()
        Me.cboFormatType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.updwRoundingRadius = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.chkPrintBorder = New System.Windows.Forms.CheckBox()
        Me.updwBorderWidth = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.chkCheckPrinter = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnAutoSpacing = New System.Windows.Forms.Button()
        Me.cboPaperSizes = New Syrivik.Windows.Forms.PaperSizesCombo()
        Me.lblPageFormats = New System.Windows.Forms.Label()
        Me.updwFormatH = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwFormatW = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwNumRows = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwNumCols = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwMarginH = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwMarginW = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwSpacingH = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwSpacingW = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.updwPageH = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.updwPageW = New Syrivik.Windows.Forms.DimensionUpDown()
        Me.grpAnteprima = New System.Windows.Forms.GroupBox()
        Me.TheGraphicsEditor = New Syrivik.Windows.Forms.AGE.TorviTix()
        Me.TheErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cboBackgroundColor = New Syrivik.Windows.Forms.OfficePickers.ColorPicker.ComboBoxColorPicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpDimensioni.SuspendLayout()
        Me.grpAnteprima.SuspendLayout()
        CType(Me.TheErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'grpDimensioni
        '
        resources.ApplyResources(Me.grpDimensioni, "grpDimensioni")
        Me.grpDimensioni.Controls.Add(Me.lblPageDirection)
        Me.grpDimensioni.Controls.Add(Me.optPortrait)
        Me.grpDimensioni.Controls.Add(Me.optLandscape)
        Me.grpDimensioni.Controls.Add(Me.cboFormatType)
        Me.grpDimensioni.Controls.Add(Me.Label4)
        Me.grpDimensioni.Controls.Add(Me.updwRoundingRadius)
        Me.grpDimensioni.Controls.Add(Me.chkPrintBorder)
        Me.grpDimensioni.Controls.Add(Me.updwBorderWidth)
        Me.grpDimensioni.Controls.Add(Me.chkCheckPrinter)
        Me.grpDimensioni.Controls.Add(Me.lblStatus)
        Me.grpDimensioni.Controls.Add(Me.btnAutoSpacing)
        Me.grpDimensioni.Controls.Add(Me.cboPaperSizes)
        Me.grpDimensioni.Controls.Add(Me.lblPageFormats)
        Me.grpDimensioni.Controls.Add(Me.updwFormatH)
        Me.grpDimensioni.Controls.Add(Me.updwFormatW)
        Me.grpDimensioni.Controls.Add(Me.updwNumRows)
        Me.grpDimensioni.Controls.Add(Me.updwNumCols)
        Me.grpDimensioni.Controls.Add(Me.updwMarginH)
        Me.grpDimensioni.Controls.Add(Me.updwMarginW)
        Me.grpDimensioni.Controls.Add(Me.updwSpacingH)
        Me.grpDimensioni.Controls.Add(Me.updwSpacingW)
        Me.grpDimensioni.Controls.Add(Me.Label3)
        Me.grpDimensioni.Controls.Add(Me.Label2)
        Me.grpDimensioni.Controls.Add(Me.Label1)
        Me.grpDimensioni.Controls.Add(Me.updwPageH)
        Me.grpDimensioni.Controls.Add(Me.updwPageW)
        Me.grpDimensioni.Name = "grpDimensioni"
        Me.grpDimensioni.TabStop = False
        '
        'lblPageDirection
        '
        resources.ApplyResources(Me.lblPageDirection, "lblPageDirection")
        Me.lblPageDirection.Name = "lblPageDirection"
        '
        'optPortrait
        '
        resources.ApplyResources(Me.optPortrait, "optPortrait")
        Me.optPortrait.Checked = True
        Me.optPortrait.Name = "optPortrait"
        Me.optPortrait.TabStop = True
        Me.optPortrait.UseVisualStyleBackColor = True
        '
        'optLandscape
        '
        resources.ApplyResources(Me.optLandscape, "optLandscape")
        Me.optLandscape.Name = "optLandscape"
        Me.optLandscape.UseVisualStyleBackColor = True
        '
        'cboFormatType
        '
        Me.cboFormatType.FormattingEnabled = True
        Me.cboFormatType.Items.AddRange(New Object() {resources.GetString("cboFormatType.Items"), resources.GetString("cboFormatType.Items1")})
        resources.ApplyResources(Me.cboFormatType, "cboFormatType")
        Me.cboFormatType.Name = "cboFormatType"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'updwRoundingRadius
        '
        Me.updwRoundingRadius.DecimalPlaces = 2
        Me.updwRoundingRadius.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwRoundingRadius, "updwRoundingRadius")
        Me.updwRoundingRadius.MainLabeltext = "Raggio di curvatura per angoli smussati"
        Me.updwRoundingRadius.MainLabelVisible = True
        Me.updwRoundingRadius.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwRoundingRadius.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwRoundingRadius.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwRoundingRadius.Name = "updwRoundingRadius"
        Me.updwRoundingRadius.UnitLabelText = "unit"
        Me.updwRoundingRadius.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'chkPrintBorder
        '
        resources.ApplyResources(Me.chkPrintBorder, "chkPrintBorder")
        Me.chkPrintBorder.Checked = True
        Me.chkPrintBorder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintBorder.Name = "chkPrintBorder"
        Me.chkPrintBorder.UseVisualStyleBackColor = True
        '
        'updwBorderWidth
        '
        Me.updwBorderWidth.DecimalPlaces = 2
        Me.updwBorderWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.updwBorderWidth, "updwBorderWidth")
        Me.updwBorderWidth.MainLabeltext = "Spessore bordo"
        Me.updwBorderWidth.MainLabelVisible = True
        Me.updwBorderWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updwBorderWidth.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwBorderWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.updwBorderWidth.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwBorderWidth.Name = "updwBorderWidth"
        Me.updwBorderWidth.UnitLabelText = "unit"
        Me.updwBorderWidth.Value = New Decimal(New Integer() {1, 0, 0, 131072})
        '
        'chkCheckPrinter
        '
        resources.ApplyResources(Me.chkCheckPrinter, "chkCheckPrinter")
        Me.chkCheckPrinter.Name = "chkCheckPrinter"
        Me.chkCheckPrinter.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'btnAutoSpacing
        '
        resources.ApplyResources(Me.btnAutoSpacing, "btnAutoSpacing")
        Me.btnAutoSpacing.Name = "btnAutoSpacing"
        Me.btnAutoSpacing.UseVisualStyleBackColor = True
        '
        'cboPaperSizes
        '
        Me.cboPaperSizes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaperSizes.FormattingEnabled = True
        resources.ApplyResources(Me.cboPaperSizes, "cboPaperSizes")
        Me.cboPaperSizes.Name = "cboPaperSizes"
        '
        'lblPageFormats
        '
        resources.ApplyResources(Me.lblPageFormats, "lblPageFormats")
        Me.lblPageFormats.Name = "lblPageFormats"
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
        'updwFormatW
        '
        Me.updwFormatW.DecimalPlaces = 2
        Me.updwFormatW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwFormatW, "updwFormatW")
        Me.updwFormatW.MainLabeltext = "Dimensioni formato"
        Me.updwFormatW.MainLabelVisible = True
        Me.updwFormatW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwFormatW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwFormatW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwFormatW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwFormatW.Name = "updwFormatW"
        Me.updwFormatW.UnitLabelText = "unit"
        Me.updwFormatW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwNumRows
        '
        Me.updwNumRows.DecimalPlaces = 0
        Me.updwNumRows.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwNumRows, "updwNumRows")
        Me.updwNumRows.MainLabeltext = "Dimension"
        Me.updwNumRows.MainLabelVisible = False
        Me.updwNumRows.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.updwNumRows.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwNumRows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwNumRows.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwNumRows.Name = "updwNumRows"
        Me.updwNumRows.UnitLabelText = ""
        Me.updwNumRows.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updwNumCols
        '
        Me.updwNumCols.DecimalPlaces = 0
        Me.updwNumCols.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwNumCols, "updwNumCols")
        Me.updwNumCols.MainLabeltext = "Numero formati"
        Me.updwNumCols.MainLabelVisible = True
        Me.updwNumCols.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.updwNumCols.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwNumCols.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwNumCols.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwNumCols.Name = "updwNumCols"
        Me.updwNumCols.UnitLabelText = ""
        Me.updwNumCols.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updwMarginH
        '
        Me.updwMarginH.DecimalPlaces = 2
        Me.updwMarginH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwMarginH, "updwMarginH")
        Me.updwMarginH.MainLabeltext = "Dimension"
        Me.updwMarginH.MainLabelVisible = False
        Me.updwMarginH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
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
        Me.updwMarginW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwMarginW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwMarginW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwMarginW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwMarginW.Name = "updwMarginW"
        Me.updwMarginW.UnitLabelText = "unit"
        Me.updwMarginW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwSpacingH
        '
        Me.updwSpacingH.DecimalPlaces = 2
        Me.updwSpacingH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwSpacingH, "updwSpacingH")
        Me.updwSpacingH.MainLabeltext = "Dimension"
        Me.updwSpacingH.MainLabelVisible = False
        Me.updwSpacingH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwSpacingH.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwSpacingH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwSpacingH.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwSpacingH.Name = "updwSpacingH"
        Me.updwSpacingH.UnitLabelText = "unit"
        Me.updwSpacingH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwSpacingW
        '
        Me.updwSpacingW.DecimalPlaces = 2
        Me.updwSpacingW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwSpacingW, "updwSpacingW")
        Me.updwSpacingW.MainLabeltext = "Spazio tra formati"
        Me.updwSpacingW.MainLabelVisible = True
        Me.updwSpacingW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwSpacingW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwSpacingW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwSpacingW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwSpacingW.Name = "updwSpacingW"
        Me.updwSpacingW.UnitLabelText = "unit"
        Me.updwSpacingW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        'updwPageH
        '
        Me.updwPageH.DecimalPlaces = 2
        Me.updwPageH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwPageH, "updwPageH")
        Me.updwPageH.MainLabeltext = "Dimension"
        Me.updwPageH.MainLabelVisible = False
        Me.updwPageH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwPageH.MaximumSize = New System.Drawing.Size(97, 20)
        Me.updwPageH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwPageH.MinimumSize = New System.Drawing.Size(97, 20)
        Me.updwPageH.Name = "updwPageH"
        Me.updwPageH.UnitLabelText = "unit"
        Me.updwPageH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwPageW
        '
        Me.updwPageW.DecimalPlaces = 2
        Me.updwPageW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwPageW, "updwPageW")
        Me.updwPageW.MainLabeltext = "Pagina"
        Me.updwPageW.MainLabelVisible = True
        Me.updwPageW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwPageW.MaximumSize = New System.Drawing.Size(190, 20)
        Me.updwPageW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwPageW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwPageW.Name = "updwPageW"
        Me.updwPageW.UnitLabelText = "unit"
        Me.updwPageW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'grpAnteprima
        '
        resources.ApplyResources(Me.grpAnteprima, "grpAnteprima")
        Me.grpAnteprima.Controls.Add(Me.TheGraphicsEditor)
        Me.grpAnteprima.Name = "grpAnteprima"
        Me.grpAnteprima.TabStop = False
        '
        'TheGraphicsEditor
        '
        resources.ApplyResources(Me.TheGraphicsEditor, "TheGraphicsEditor")
        Me.TheGraphicsEditor.Context = Nothing
        Me.TheGraphicsEditor.MinimumSize = New System.Drawing.Size(20, 10)
        Me.TheGraphicsEditor.Name = "TheGraphicsEditor"
        '
        'TheErrorProvider
        '
        Me.TheErrorProvider.ContainerControl = Me
        '
        'cboBackgroundColor
        '
        resources.ApplyResources(Me.cboBackgroundColor, "cboBackgroundColor")
        Me.cboBackgroundColor.Color = System.Drawing.Color.White
        Me.cboBackgroundColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBackgroundColor.DropDownHeight = 1
        Me.cboBackgroundColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackgroundColor.DropDownWidth = 1
        Me.cboBackgroundColor.FormattingEnabled = True
        Me.cboBackgroundColor.Items.AddRange(New Object() {resources.GetString("cboBackgroundColor.Items"), resources.GetString("cboBackgroundColor.Items1"), resources.GetString("cboBackgroundColor.Items2"), resources.GetString("cboBackgroundColor.Items3"), resources.GetString("cboBackgroundColor.Items4"), resources.GetString("cboBackgroundColor.Items5"), resources.GetString("cboBackgroundColor.Items6"), resources.GetString("cboBackgroundColor.Items7"), resources.GetString("cboBackgroundColor.Items8"), resources.GetString("cboBackgroundColor.Items9"), resources.GetString("cboBackgroundColor.Items10"), resources.GetString("cboBackgroundColor.Items11"), resources.GetString("cboBackgroundColor.Items12"), resources.GetString("cboBackgroundColor.Items13"), resources.GetString("cboBackgroundColor.Items14"), resources.GetString("cboBackgroundColor.Items15"), resources.GetString("cboBackgroundColor.Items16"), resources.GetString("cboBackgroundColor.Items17"), resources.GetString("cboBackgroundColor.Items18"), resources.GetString("cboBackgroundColor.Items19"), resources.GetString("cboBackgroundColor.Items20"), resources.GetString("cboBackgroundColor.Items21"), resources.GetString("cboBackgroundColor.Items22"), resources.GetString("cboBackgroundColor.Items23"), resources.GetString("cboBackgroundColor.Items24"), resources.GetString("cboBackgroundColor.Items25"), resources.GetString("cboBackgroundColor.Items26"), resources.GetString("cboBackgroundColor.Items27"), resources.GetString("cboBackgroundColor.Items28"), resources.GetString("cboBackgroundColor.Items29"), resources.GetString("cboBackgroundColor.Items30"), resources.GetString("cboBackgroundColor.Items31"), resources.GetString("cboBackgroundColor.Items32"), resources.GetString("cboBackgroundColor.Items33")})
        Me.cboBackgroundColor.Name = "cboBackgroundColor"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ModelSizeDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboBackgroundColor)
        Me.Controls.Add(Me.grpAnteprima)
        Me.Controls.Add(Me.grpDimensioni)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModelSizeDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpDimensioni.ResumeLayout(False)
        Me.grpDimensioni.PerformLayout()
        Me.grpAnteprima.ResumeLayout(False)
        CType(Me.TheErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpDimensioni As System.Windows.Forms.GroupBox
    Friend WithEvents updwPageW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents grpAnteprima As System.Windows.Forms.GroupBox
    Friend WithEvents TheGraphicsEditor As Syrivik.Windows.Forms.AGE.TorviTix
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updwPageH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwFormatH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwFormatW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwNumRows As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwNumCols As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwMarginH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwMarginW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwSpacingH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwSpacingW As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPageFormats As System.Windows.Forms.Label
    Friend WithEvents cboPaperSizes As Syrivik.Windows.Forms.PaperSizesCombo
    Friend WithEvents btnAutoSpacing As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents TheErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkCheckPrinter As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintBorder As System.Windows.Forms.CheckBox
    Friend WithEvents updwBorderWidth As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents updwRoundingRadius As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents cboFormatType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPageDirection As System.Windows.Forms.Label
    Friend WithEvents optPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents optLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboBackgroundColor As Syrivik.Windows.Forms.OfficePickers.ColorPicker.ComboBoxColorPicker

End Class
