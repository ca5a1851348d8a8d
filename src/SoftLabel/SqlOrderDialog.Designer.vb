<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SqlOrderDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SqlOrderDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TheGrid = New System.Windows.Forms.DataGridView
        Me.ColumnName = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Op = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.txtSql = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolStripRowEdit = New System.Windows.Forms.ToolStrip
        Me.MoveUpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MoveDownToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TheGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripRowEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(297, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annulla"
        '
        'TheGrid
        '
        Me.TheGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TheGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TheGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TheGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnName, Me.Op})
        Me.TheGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.TheGrid.Location = New System.Drawing.Point(12, 12)
        Me.TheGrid.MultiSelect = False
        Me.TheGrid.Name = "TheGrid"
        Me.TheGrid.RowHeadersWidth = 30
        Me.TheGrid.Size = New System.Drawing.Size(401, 203)
        Me.TheGrid.TabIndex = 1
        '
        'ColumnName
        '
        Me.ColumnName.HeaderText = "Campo"
        Me.ColumnName.Name = "ColumnName"
        Me.ColumnName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColumnName.Width = 200
        '
        'Op
        '
        Me.Op.HeaderText = "Direzione"
        Me.Op.Name = "Op"
        Me.Op.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Op.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Op.Width = 150
        '
        'txtSql
        '
        Me.txtSql.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSql.Location = New System.Drawing.Point(12, 234)
        Me.txtSql.Multiline = True
        Me.txtSql.Name = "txtSql"
        Me.txtSql.ReadOnly = True
        Me.txtSql.Size = New System.Drawing.Size(431, 34)
        Me.txtSql.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(9, 218)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Ordinamento:"
        '
        'ToolStripRowEdit
        '
        Me.ToolStripRowEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStripRowEdit.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripRowEdit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripRowEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveUpToolStripButton, Me.MoveDownToolStripButton, Me.DeleteToolStripButton})
        Me.ToolStripRowEdit.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStripRowEdit.Location = New System.Drawing.Point(424, 12)
        Me.ToolStripRowEdit.Name = "ToolStripRowEdit"
        Me.ToolStripRowEdit.Size = New System.Drawing.Size(24, 69)
        Me.ToolStripRowEdit.TabIndex = 15
        Me.ToolStripRowEdit.Text = "ToolStrip1"
        '
        'MoveUpToolStripButton
        '
        Me.MoveUpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveUpToolStripButton.Image = CType(resources.GetObject("MoveUpToolStripButton.Image"), System.Drawing.Image)
        Me.MoveUpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveUpToolStripButton.Name = "MoveUpToolStripButton"
        Me.MoveUpToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.MoveUpToolStripButton.Tag = "MoveUp"
        Me.MoveUpToolStripButton.Text = "Sposta &su"
        '
        'MoveDownToolStripButton
        '
        Me.MoveDownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoveDownToolStripButton.Image = CType(resources.GetObject("MoveDownToolStripButton.Image"), System.Drawing.Image)
        Me.MoveDownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveDownToolStripButton.Name = "MoveDownToolStripButton"
        Me.MoveDownToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.MoveDownToolStripButton.Tag = "MoveDown"
        Me.MoveDownToolStripButton.Text = "Sposta &giù"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.DeleteToolStripButton.Tag = "Delete"
        Me.DeleteToolStripButton.Text = "&Elimina"
        '
        'SqlOrderDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 315)
        Me.Controls.Add(Me.ToolStripRowEdit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSql)
        Me.Controls.Add(Me.TheGrid)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SqlOrderDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ordinamento Database"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TheGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripRowEdit.ResumeLayout(False)
        Me.ToolStripRowEdit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TheGrid As System.Windows.Forms.DataGridView
    Friend WithEvents txtSql As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Op As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ToolStripRowEdit As System.Windows.Forms.ToolStrip
    Friend WithEvents MoveUpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveDownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton

End Class
