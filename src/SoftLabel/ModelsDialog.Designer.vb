<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelsDialog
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModelsDialog))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRinominaCategoria = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdLoadStandard = New System.Windows.Forms.Button()
        Me.lvwCategorie = New Syrivik.Windows.Forms.SortedListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdNuovaCategoria = New System.Windows.Forms.Button()
        Me.cmdEliminaCategoria = New System.Windows.Forms.Button()
        Me.cmdMakeStandard = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdFindModel = New System.Windows.Forms.Button()
        Me.txtFindModel = New System.Windows.Forms.TextBox()
        Me.lvwModelli = New Syrivik.Windows.Forms.SortedListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optCustom = New System.Windows.Forms.RadioButton()
        Me.optStandard = New System.Windows.Forms.RadioButton()
        Me.cmdElimina = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.linkModificaDescr = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSposta = New System.Windows.Forms.Button()
        Me.txtPageH = New System.Windows.Forms.TextBox()
        Me.txtPageW = New System.Windows.Forms.TextBox()
        Me.txtMarginH = New System.Windows.Forms.TextBox()
        Me.txtMarginW = New System.Windows.Forms.TextBox()
        Me.txtNumRows = New System.Windows.Forms.TextBox()
        Me.txtNumCols = New System.Windows.Forms.TextBox()
        Me.txtFormatH = New System.Windows.Forms.TextBox()
        Me.txtFormatW = New System.Windows.Forms.TextBox()
        Me.txtSpacingH = New System.Windows.Forms.TextBox()
        Me.txtSpacingW = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblDimension = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdNuovo = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.grpAnteprima = New System.Windows.Forms.GroupBox()
        Me.TheGraphicsEditor = New Syrivik.Windows.Forms.AGE.TorviTix()
        Me.chkRuota = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpAnteprima.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRinominaCategoria)
        Me.GroupBox1.Controls.Add(Me.cmdImport)
        Me.GroupBox1.Controls.Add(Me.cmdLoadStandard)
        Me.GroupBox1.Controls.Add(Me.lvwCategorie)
        Me.GroupBox1.Controls.Add(Me.cmdNuovaCategoria)
        Me.GroupBox1.Controls.Add(Me.cmdEliminaCategoria)
        Me.GroupBox1.Controls.Add(Me.cmdMakeStandard)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cmdRinominaCategoria
        '
        resources.ApplyResources(Me.cmdRinominaCategoria, "cmdRinominaCategoria")
        Me.cmdRinominaCategoria.Name = "cmdRinominaCategoria"
        '
        'cmdImport
        '
        resources.ApplyResources(Me.cmdImport, "cmdImport")
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdLoadStandard
        '
        resources.ApplyResources(Me.cmdLoadStandard, "cmdLoadStandard")
        Me.cmdLoadStandard.Name = "cmdLoadStandard"
        Me.cmdLoadStandard.UseVisualStyleBackColor = True
        '
        'lvwCategorie
        '
        resources.ApplyResources(Me.lvwCategorie, "lvwCategorie")
        Me.lvwCategorie.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvwCategorie.FullRowSelect = True
        Me.lvwCategorie.HideSelection = False
        Me.lvwCategorie.MultiSelect = False
        Me.lvwCategorie.Name = "lvwCategorie"
        Me.lvwCategorie.SmallImageList = Me.ImageList1
        Me.lvwCategorie.UseCompatibleStateImageBehavior = False
        Me.lvwCategorie.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.Add("gear_1.bmp", CType(resources.GetObject("ImageList1.gear_1"), System.Drawing.Image))
        Me.ImageList1.Images.Add("CD_16.bmp", CType(resources.GetObject("ImageList1.CD_16"), System.Drawing.Image))
        '
        'cmdNuovaCategoria
        '
        resources.ApplyResources(Me.cmdNuovaCategoria, "cmdNuovaCategoria")
        Me.cmdNuovaCategoria.Name = "cmdNuovaCategoria"
        '
        'cmdEliminaCategoria
        '
        resources.ApplyResources(Me.cmdEliminaCategoria, "cmdEliminaCategoria")
        Me.cmdEliminaCategoria.Name = "cmdEliminaCategoria"
        '
        'cmdMakeStandard
        '
        resources.ApplyResources(Me.cmdMakeStandard, "cmdMakeStandard")
        Me.cmdMakeStandard.Name = "cmdMakeStandard"
        Me.cmdMakeStandard.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.cmdFindModel)
        Me.GroupBox2.Controls.Add(Me.txtFindModel)
        Me.GroupBox2.Controls.Add(Me.lvwModelli)
        Me.GroupBox2.Controls.Add(Me.optAll)
        Me.GroupBox2.Controls.Add(Me.optCustom)
        Me.GroupBox2.Controls.Add(Me.optStandard)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cmdFindModel
        '
        resources.ApplyResources(Me.cmdFindModel, "cmdFindModel")
        Me.cmdFindModel.Name = "cmdFindModel"
        Me.ToolTip1.SetToolTip(Me.cmdFindModel, resources.GetString("cmdFindModel.ToolTip"))
        '
        'txtFindModel
        '
        resources.ApplyResources(Me.txtFindModel, "txtFindModel")
        Me.txtFindModel.Name = "txtFindModel"
        Me.ToolTip1.SetToolTip(Me.txtFindModel, resources.GetString("txtFindModel.ToolTip"))
        '
        'lvwModelli
        '
        resources.ApplyResources(Me.lvwModelli, "lvwModelli")
        Me.lvwModelli.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwModelli.FullRowSelect = True
        Me.lvwModelli.HideSelection = False
        Me.lvwModelli.MultiSelect = False
        Me.lvwModelli.Name = "lvwModelli"
        Me.lvwModelli.SmallImageList = Me.ImageList1
        Me.lvwModelli.UseCompatibleStateImageBehavior = False
        Me.lvwModelli.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'optAll
        '
        resources.ApplyResources(Me.optAll, "optAll")
        Me.optAll.Checked = True
        Me.optAll.Name = "optAll"
        Me.optAll.TabStop = True
        Me.optAll.UseVisualStyleBackColor = True
        '
        'optCustom
        '
        resources.ApplyResources(Me.optCustom, "optCustom")
        Me.optCustom.Name = "optCustom"
        Me.optCustom.UseVisualStyleBackColor = True
        '
        'optStandard
        '
        resources.ApplyResources(Me.optStandard, "optStandard")
        Me.optStandard.Name = "optStandard"
        Me.optStandard.UseVisualStyleBackColor = True
        '
        'cmdElimina
        '
        resources.ApplyResources(Me.cmdElimina, "cmdElimina")
        Me.cmdElimina.Name = "cmdElimina"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.linkModificaDescr)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.lblDescription)
        Me.GroupBox3.Controls.Add(Me.lblCode)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.cmdSposta)
        Me.GroupBox3.Controls.Add(Me.txtPageH)
        Me.GroupBox3.Controls.Add(Me.txtPageW)
        Me.GroupBox3.Controls.Add(Me.txtMarginH)
        Me.GroupBox3.Controls.Add(Me.txtMarginW)
        Me.GroupBox3.Controls.Add(Me.txtNumRows)
        Me.GroupBox3.Controls.Add(Me.cmdElimina)
        Me.GroupBox3.Controls.Add(Me.txtNumCols)
        Me.GroupBox3.Controls.Add(Me.txtFormatH)
        Me.GroupBox3.Controls.Add(Me.txtFormatW)
        Me.GroupBox3.Controls.Add(Me.txtSpacingH)
        Me.GroupBox3.Controls.Add(Me.txtSpacingW)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.lblDimension)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cmdNuovo)
        Me.GroupBox3.Controls.Add(Me.Cancel_Button)
        Me.GroupBox3.Controls.Add(Me.OK_Button)
        Me.GroupBox3.Controls.Add(Me.grpAnteprima)
        Me.GroupBox3.Controls.Add(Me.chkRuota)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'linkModificaDescr
        '
        resources.ApplyResources(Me.linkModificaDescr, "linkModificaDescr")
        Me.linkModificaDescr.Name = "linkModificaDescr"
        Me.linkModificaDescr.TabStop = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDescription.Name = "lblDescription"
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.Name = "lblCode"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cmdSposta
        '
        resources.ApplyResources(Me.cmdSposta, "cmdSposta")
        Me.cmdSposta.Name = "cmdSposta"
        '
        'txtPageH
        '
        Me.txtPageH.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtPageH, "txtPageH")
        Me.txtPageH.Name = "txtPageH"
        Me.txtPageH.ReadOnly = True
        '
        'txtPageW
        '
        Me.txtPageW.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtPageW, "txtPageW")
        Me.txtPageW.Name = "txtPageW"
        Me.txtPageW.ReadOnly = True
        '
        'txtMarginH
        '
        Me.txtMarginH.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtMarginH, "txtMarginH")
        Me.txtMarginH.Name = "txtMarginH"
        Me.txtMarginH.ReadOnly = True
        '
        'txtMarginW
        '
        Me.txtMarginW.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtMarginW, "txtMarginW")
        Me.txtMarginW.Name = "txtMarginW"
        Me.txtMarginW.ReadOnly = True
        '
        'txtNumRows
        '
        Me.txtNumRows.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtNumRows, "txtNumRows")
        Me.txtNumRows.Name = "txtNumRows"
        Me.txtNumRows.ReadOnly = True
        '
        'txtNumCols
        '
        Me.txtNumCols.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtNumCols, "txtNumCols")
        Me.txtNumCols.Name = "txtNumCols"
        Me.txtNumCols.ReadOnly = True
        '
        'txtFormatH
        '
        Me.txtFormatH.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtFormatH, "txtFormatH")
        Me.txtFormatH.Name = "txtFormatH"
        Me.txtFormatH.ReadOnly = True
        '
        'txtFormatW
        '
        Me.txtFormatW.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtFormatW, "txtFormatW")
        Me.txtFormatW.Name = "txtFormatW"
        Me.txtFormatW.ReadOnly = True
        '
        'txtSpacingH
        '
        Me.txtSpacingH.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtSpacingH, "txtSpacingH")
        Me.txtSpacingH.Name = "txtSpacingH"
        Me.txtSpacingH.ReadOnly = True
        '
        'txtSpacingW
        '
        Me.txtSpacingW.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtSpacingW, "txtSpacingW")
        Me.txtSpacingW.Name = "txtSpacingW"
        Me.txtSpacingW.ReadOnly = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblDimension
        '
        resources.ApplyResources(Me.lblDimension, "lblDimension")
        Me.lblDimension.Name = "lblDimension"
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
        'cmdNuovo
        '
        resources.ApplyResources(Me.cmdNuovo, "cmdNuovo")
        Me.cmdNuovo.Name = "cmdNuovo"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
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
        'chkRuota
        '
        resources.ApplyResources(Me.chkRuota, "chkRuota")
        Me.chkRuota.Name = "chkRuota"
        Me.chkRuota.UseVisualStyleBackColor = True
        '
        'ModelsDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModelsDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpAnteprima.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEliminaCategoria As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdElimina As System.Windows.Forms.Button
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optCustom As System.Windows.Forms.RadioButton
    Friend WithEvents optStandard As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNuovo As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents grpAnteprima As System.Windows.Forms.GroupBox
    Friend WithEvents TheGraphicsEditor As Syrivik.Windows.Forms.AGE.TorviTix
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblDimension As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSpacingW As System.Windows.Forms.TextBox
    Friend WithEvents txtSpacingH As System.Windows.Forms.TextBox
    Friend WithEvents cmdMakeStandard As System.Windows.Forms.Button
    Friend WithEvents txtPageH As System.Windows.Forms.TextBox
    Friend WithEvents txtPageW As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginH As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginW As System.Windows.Forms.TextBox
    Friend WithEvents txtNumRows As System.Windows.Forms.TextBox
    Friend WithEvents txtNumCols As System.Windows.Forms.TextBox
    Friend WithEvents txtFormatH As System.Windows.Forms.TextBox
    Friend WithEvents txtFormatW As System.Windows.Forms.TextBox
    Friend WithEvents cmdSposta As System.Windows.Forms.Button
    Friend WithEvents cmdNuovaCategoria As System.Windows.Forms.Button
    Friend WithEvents lvwCategorie As Syrivik.Windows.Forms.SortedListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwModelli As Syrivik.Windows.Forms.SortedListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents linkModificaDescr As System.Windows.Forms.LinkLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdLoadStandard As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdRinominaCategoria As System.Windows.Forms.Button
    Friend WithEvents txtFindModel As System.Windows.Forms.TextBox
    Friend WithEvents cmdFindModel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkRuota As System.Windows.Forms.CheckBox
End Class
