<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSetupDialog
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSetupDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.updwEndFormat = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.updwStartFormat = New System.Windows.Forms.NumericUpDown()
        Me.optSomeFormats = New System.Windows.Forms.RadioButton()
        Me.optCurrentFormat = New System.Windows.Forms.RadioButton()
        Me.optAllFormats = New System.Windows.Forms.RadioButton()
        Me.optMaster = New System.Windows.Forms.RadioButton()
        Me.btnAnteprima = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.updwSeries = New System.Windows.Forms.NumericUpDown()
        Me.optSeries = New System.Windows.Forms.RadioButton()
        Me.updwSheets = New System.Windows.Forms.NumericUpDown()
        Me.optSheets = New System.Windows.Forms.RadioButton()
        Me.grpDatabase = New System.Windows.Forms.GroupBox()
        Me.updwEndRecord = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.updwStartRecord = New System.Windows.Forms.NumericUpDown()
        Me.optSomeRecords = New System.Windows.Forms.RadioButton()
        Me.optAllRecords = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.updwStartCol = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.updwStartPos = New System.Windows.Forms.NumericUpDown()
        Me.updwStartRow = New System.Windows.Forms.NumericUpDown()
        Me.btnCalib = New System.Windows.Forms.Button()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.cboCutLines = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.updwEndFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwStartFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updwSeries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwSheets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDatabase.SuspendLayout()
        CType(Me.updwEndRecord, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwStartRecord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.updwStartCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwStartPos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwStartRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOptions.SuspendLayout()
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
        Me.GroupBox1.Controls.Add(Me.updwEndFormat)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.updwStartFormat)
        Me.GroupBox1.Controls.Add(Me.optSomeFormats)
        Me.GroupBox1.Controls.Add(Me.optCurrentFormat)
        Me.GroupBox1.Controls.Add(Me.optAllFormats)
        Me.GroupBox1.Controls.Add(Me.optMaster)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'updwEndFormat
        '
        resources.ApplyResources(Me.updwEndFormat, "updwEndFormat")
        Me.updwEndFormat.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwEndFormat.Name = "updwEndFormat"
        Me.updwEndFormat.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'updwStartFormat
        '
        resources.ApplyResources(Me.updwStartFormat, "updwStartFormat")
        Me.updwStartFormat.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartFormat.Name = "updwStartFormat"
        Me.updwStartFormat.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optSomeFormats
        '
        resources.ApplyResources(Me.optSomeFormats, "optSomeFormats")
        Me.optSomeFormats.Name = "optSomeFormats"
        Me.optSomeFormats.UseVisualStyleBackColor = True
        '
        'optCurrentFormat
        '
        resources.ApplyResources(Me.optCurrentFormat, "optCurrentFormat")
        Me.optCurrentFormat.Name = "optCurrentFormat"
        Me.optCurrentFormat.UseVisualStyleBackColor = True
        '
        'optAllFormats
        '
        resources.ApplyResources(Me.optAllFormats, "optAllFormats")
        Me.optAllFormats.Checked = True
        Me.optAllFormats.Name = "optAllFormats"
        Me.optAllFormats.TabStop = True
        Me.optAllFormats.UseVisualStyleBackColor = True
        '
        'optMaster
        '
        resources.ApplyResources(Me.optMaster, "optMaster")
        Me.optMaster.Name = "optMaster"
        Me.optMaster.UseVisualStyleBackColor = True
        '
        'btnAnteprima
        '
        resources.ApplyResources(Me.btnAnteprima, "btnAnteprima")
        Me.btnAnteprima.Name = "btnAnteprima"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.updwSeries)
        Me.GroupBox2.Controls.Add(Me.optSeries)
        Me.GroupBox2.Controls.Add(Me.updwSheets)
        Me.GroupBox2.Controls.Add(Me.optSheets)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'updwSeries
        '
        resources.ApplyResources(Me.updwSeries, "updwSeries")
        Me.updwSeries.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwSeries.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwSeries.Name = "updwSeries"
        Me.updwSeries.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optSeries
        '
        resources.ApplyResources(Me.optSeries, "optSeries")
        Me.optSeries.Checked = True
        Me.optSeries.Name = "optSeries"
        Me.optSeries.TabStop = True
        Me.optSeries.UseVisualStyleBackColor = True
        '
        'updwSheets
        '
        resources.ApplyResources(Me.updwSheets, "updwSheets")
        Me.updwSheets.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updwSheets.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwSheets.Name = "updwSheets"
        Me.updwSheets.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optSheets
        '
        resources.ApplyResources(Me.optSheets, "optSheets")
        Me.optSheets.Name = "optSheets"
        Me.optSheets.UseVisualStyleBackColor = True
        '
        'grpDatabase
        '
        Me.grpDatabase.Controls.Add(Me.updwEndRecord)
        Me.grpDatabase.Controls.Add(Me.Label2)
        Me.grpDatabase.Controls.Add(Me.updwStartRecord)
        Me.grpDatabase.Controls.Add(Me.optSomeRecords)
        Me.grpDatabase.Controls.Add(Me.optAllRecords)
        resources.ApplyResources(Me.grpDatabase, "grpDatabase")
        Me.grpDatabase.Name = "grpDatabase"
        Me.grpDatabase.TabStop = False
        '
        'updwEndRecord
        '
        resources.ApplyResources(Me.updwEndRecord, "updwEndRecord")
        Me.updwEndRecord.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwEndRecord.Name = "updwEndRecord"
        Me.updwEndRecord.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'updwStartRecord
        '
        resources.ApplyResources(Me.updwStartRecord, "updwStartRecord")
        Me.updwStartRecord.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartRecord.Name = "updwStartRecord"
        Me.updwStartRecord.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optSomeRecords
        '
        resources.ApplyResources(Me.optSomeRecords, "optSomeRecords")
        Me.optSomeRecords.Name = "optSomeRecords"
        Me.optSomeRecords.UseVisualStyleBackColor = True
        '
        'optAllRecords
        '
        resources.ApplyResources(Me.optAllRecords, "optAllRecords")
        Me.optAllRecords.Checked = True
        Me.optAllRecords.Name = "optAllRecords"
        Me.optAllRecords.TabStop = True
        Me.optAllRecords.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.updwStartCol)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.updwStartPos)
        Me.GroupBox4.Controls.Add(Me.updwStartRow)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'updwStartCol
        '
        resources.ApplyResources(Me.updwStartCol, "updwStartCol")
        Me.updwStartCol.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartCol.Name = "updwStartCol"
        Me.updwStartCol.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'updwStartPos
        '
        resources.ApplyResources(Me.updwStartPos, "updwStartPos")
        Me.updwStartPos.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartPos.Name = "updwStartPos"
        Me.updwStartPos.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updwStartRow
        '
        resources.ApplyResources(Me.updwStartRow, "updwStartRow")
        Me.updwStartRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartRow.Name = "updwStartRow"
        Me.updwStartRow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCalib
        '
        resources.ApplyResources(Me.btnCalib, "btnCalib")
        Me.btnCalib.Name = "btnCalib"
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.Label7)
        Me.grpOptions.Controls.Add(Me.cboCutLines)
        resources.ApplyResources(Me.grpOptions, "grpOptions")
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.TabStop = False
        '
        'cboCutLines
        '
        Me.cboCutLines.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCutLines.FormattingEnabled = True
        Me.cboCutLines.Items.AddRange(New Object() {resources.GetString("cboCutLines.Items"), resources.GetString("cboCutLines.Items1"), resources.GetString("cboCutLines.Items2")})
        resources.ApplyResources(Me.cboCutLines, "cboCutLines")
        Me.cboCutLines.Name = "cboCutLines"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PrintSetupDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.btnCalib)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.grpDatabase)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnAnteprima)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintSetupDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.updwEndFormat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwStartFormat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updwSeries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwSheets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDatabase.ResumeLayout(False)
        Me.grpDatabase.PerformLayout()
        CType(Me.updwEndRecord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwStartRecord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.updwStartCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwStartPos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwStartRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optAllFormats As System.Windows.Forms.RadioButton
    Friend WithEvents optMaster As System.Windows.Forms.RadioButton
    Friend WithEvents btnAnteprima As System.Windows.Forms.Button
    Friend WithEvents updwEndFormat As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents updwStartFormat As System.Windows.Forms.NumericUpDown
    Friend WithEvents optSomeFormats As System.Windows.Forms.RadioButton
    Friend WithEvents optCurrentFormat As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optSheets As System.Windows.Forms.RadioButton
    Friend WithEvents updwSeries As System.Windows.Forms.NumericUpDown
    Friend WithEvents optSeries As System.Windows.Forms.RadioButton
    Friend WithEvents updwSheets As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpDatabase As System.Windows.Forms.GroupBox
    Friend WithEvents updwEndRecord As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents updwStartRecord As System.Windows.Forms.NumericUpDown
    Friend WithEvents optSomeRecords As System.Windows.Forms.RadioButton
    Friend WithEvents optAllRecords As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents updwStartCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updwStartPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents updwStartRow As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCalib As System.Windows.Forms.Button
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboCutLines As System.Windows.Forms.ComboBox
End Class
