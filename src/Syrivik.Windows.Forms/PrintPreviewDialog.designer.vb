<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreviewDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintPreviewDialog))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ThePrintPreviewControl = New System.Windows.Forms.PrintPreviewControl
        Me.TheToolStrip = New System.Windows.Forms.ToolStrip
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintSetupToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PageSetupToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ZoomToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.AutomaticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem500 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem200 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem150 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem100 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem75 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.PagesToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.UnaPaginaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DuePagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrePagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuattroPagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SeiPagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.PageToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.PageToolStripTextBox = New System.Windows.Forms.ToolStripTextBox
        Me.FirstPageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PreviousPageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NextPageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.LastPageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ThePageSetupDialog = New System.Windows.Forms.PageSetupDialog
        Me.ThePrintDialog = New System.Windows.Forms.PrintDialog
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TheToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ThePrintPreviewControl)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.TheToolStrip)
        '
        'ThePrintPreviewControl
        '
        resources.ApplyResources(Me.ThePrintPreviewControl, "ThePrintPreviewControl")
        Me.ThePrintPreviewControl.Name = "ThePrintPreviewControl"
        '
        'TheToolStrip
        '
        resources.ApplyResources(Me.TheToolStrip, "TheToolStrip")
        Me.TheToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripButton, Me.PrintSetupToolStripButton, Me.PageSetupToolStripButton, Me.ToolStripSeparator1, Me.ZoomToolStripSplitButton, Me.ToolStripSeparator2, Me.PagesToolStripSplitButton, Me.ToolStripSeparator3, Me.PageToolStripLabel, Me.PageToolStripTextBox, Me.FirstPageToolStripButton, Me.PreviousPageToolStripButton, Me.NextPageToolStripButton, Me.LastPageToolStripButton, Me.ToolStripSeparator4, Me.ExitToolStripButton})
        Me.TheToolStrip.Name = "TheToolStrip"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Tag = "Print"
        '
        'PrintSetupToolStripButton
        '
        Me.PrintSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PrintSetupToolStripButton, "PrintSetupToolStripButton")
        Me.PrintSetupToolStripButton.Name = "PrintSetupToolStripButton"
        Me.PrintSetupToolStripButton.Tag = "PrintSetup"
        '
        'PageSetupToolStripButton
        '
        Me.PageSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PageSetupToolStripButton, "PageSetupToolStripButton")
        Me.PageSetupToolStripButton.Name = "PageSetupToolStripButton"
        Me.PageSetupToolStripButton.Tag = "PageSetup"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ZoomToolStripSplitButton
        '
        Me.ZoomToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutomaticoToolStripMenuItem, Me.ToolStripMenuItem500, Me.ToolStripMenuItem200, Me.ToolStripMenuItem150, Me.ToolStripMenuItem100, Me.ToolStripMenuItem75, Me.ToolStripMenuItem50, Me.ToolStripMenuItem25, Me.ToolStripMenuItem10})
        resources.ApplyResources(Me.ZoomToolStripSplitButton, "ZoomToolStripSplitButton")
        Me.ZoomToolStripSplitButton.Name = "ZoomToolStripSplitButton"
        '
        'AutomaticoToolStripMenuItem
        '
        Me.AutomaticoToolStripMenuItem.Checked = True
        Me.AutomaticoToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutomaticoToolStripMenuItem.Name = "AutomaticoToolStripMenuItem"
        resources.ApplyResources(Me.AutomaticoToolStripMenuItem, "AutomaticoToolStripMenuItem")
        '
        'ToolStripMenuItem500
        '
        Me.ToolStripMenuItem500.Name = "ToolStripMenuItem500"
        resources.ApplyResources(Me.ToolStripMenuItem500, "ToolStripMenuItem500")
        '
        'ToolStripMenuItem200
        '
        Me.ToolStripMenuItem200.Name = "ToolStripMenuItem200"
        resources.ApplyResources(Me.ToolStripMenuItem200, "ToolStripMenuItem200")
        '
        'ToolStripMenuItem150
        '
        Me.ToolStripMenuItem150.Name = "ToolStripMenuItem150"
        resources.ApplyResources(Me.ToolStripMenuItem150, "ToolStripMenuItem150")
        '
        'ToolStripMenuItem100
        '
        Me.ToolStripMenuItem100.Name = "ToolStripMenuItem100"
        resources.ApplyResources(Me.ToolStripMenuItem100, "ToolStripMenuItem100")
        '
        'ToolStripMenuItem75
        '
        Me.ToolStripMenuItem75.Name = "ToolStripMenuItem75"
        resources.ApplyResources(Me.ToolStripMenuItem75, "ToolStripMenuItem75")
        '
        'ToolStripMenuItem50
        '
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        resources.ApplyResources(Me.ToolStripMenuItem50, "ToolStripMenuItem50")
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        resources.ApplyResources(Me.ToolStripMenuItem25, "ToolStripMenuItem25")
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'PagesToolStripSplitButton
        '
        Me.PagesToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PagesToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UnaPaginaToolStripMenuItem, Me.DuePagineToolStripMenuItem, Me.TrePagineToolStripMenuItem, Me.QuattroPagineToolStripMenuItem, Me.SeiPagineToolStripMenuItem})
        resources.ApplyResources(Me.PagesToolStripSplitButton, "PagesToolStripSplitButton")
        Me.PagesToolStripSplitButton.Name = "PagesToolStripSplitButton"
        '
        'UnaPaginaToolStripMenuItem
        '
        Me.UnaPaginaToolStripMenuItem.Checked = True
        Me.UnaPaginaToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UnaPaginaToolStripMenuItem.Name = "UnaPaginaToolStripMenuItem"
        resources.ApplyResources(Me.UnaPaginaToolStripMenuItem, "UnaPaginaToolStripMenuItem")
        Me.UnaPaginaToolStripMenuItem.Tag = "1,1"
        '
        'DuePagineToolStripMenuItem
        '
        Me.DuePagineToolStripMenuItem.Name = "DuePagineToolStripMenuItem"
        resources.ApplyResources(Me.DuePagineToolStripMenuItem, "DuePagineToolStripMenuItem")
        Me.DuePagineToolStripMenuItem.Tag = "1,2"
        '
        'TrePagineToolStripMenuItem
        '
        Me.TrePagineToolStripMenuItem.Name = "TrePagineToolStripMenuItem"
        resources.ApplyResources(Me.TrePagineToolStripMenuItem, "TrePagineToolStripMenuItem")
        Me.TrePagineToolStripMenuItem.Tag = "1,3"
        '
        'QuattroPagineToolStripMenuItem
        '
        Me.QuattroPagineToolStripMenuItem.Name = "QuattroPagineToolStripMenuItem"
        resources.ApplyResources(Me.QuattroPagineToolStripMenuItem, "QuattroPagineToolStripMenuItem")
        Me.QuattroPagineToolStripMenuItem.Tag = "2,2"
        '
        'SeiPagineToolStripMenuItem
        '
        Me.SeiPagineToolStripMenuItem.Name = "SeiPagineToolStripMenuItem"
        resources.ApplyResources(Me.SeiPagineToolStripMenuItem, "SeiPagineToolStripMenuItem")
        Me.SeiPagineToolStripMenuItem.Tag = "2,3"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'PageToolStripLabel
        '
        Me.PageToolStripLabel.Name = "PageToolStripLabel"
        resources.ApplyResources(Me.PageToolStripLabel, "PageToolStripLabel")
        '
        'PageToolStripTextBox
        '
        Me.PageToolStripTextBox.Name = "PageToolStripTextBox"
        resources.ApplyResources(Me.PageToolStripTextBox, "PageToolStripTextBox")
        '
        'FirstPageToolStripButton
        '
        Me.FirstPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.FirstPageToolStripButton, "FirstPageToolStripButton")
        Me.FirstPageToolStripButton.Name = "FirstPageToolStripButton"
        '
        'PreviousPageToolStripButton
        '
        Me.PreviousPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PreviousPageToolStripButton, "PreviousPageToolStripButton")
        Me.PreviousPageToolStripButton.Name = "PreviousPageToolStripButton"
        '
        'NextPageToolStripButton
        '
        Me.NextPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.NextPageToolStripButton, "NextPageToolStripButton")
        Me.NextPageToolStripButton.Name = "NextPageToolStripButton"
        '
        'LastPageToolStripButton
        '
        Me.LastPageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.LastPageToolStripButton, "LastPageToolStripButton")
        Me.LastPageToolStripButton.Name = "LastPageToolStripButton"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ExitToolStripButton
        '
        Me.ExitToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ExitToolStripButton, "ExitToolStripButton")
        Me.ExitToolStripButton.Name = "ExitToolStripButton"
        '
        'ThePageSetupDialog
        '
        Me.ThePageSetupDialog.EnableMetric = True
        '
        'ThePrintDialog
        '
        Me.ThePrintDialog.UseEXDialog = True
        '
        'PrintPreviewDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MinimizeBox = False
        Me.Name = "PrintPreviewDialog"
        Me.ShowInTaskbar = False
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TheToolStrip.ResumeLayout(False)
        Me.TheToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ThePrintPreviewControl As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents TheToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PageSetupToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PagesToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PageToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PageToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents FirstPageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PreviousPageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NextPageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LastPageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintSetupToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ThePageSetupDialog As System.Windows.Forms.PageSetupDialog
    Friend WithEvents ThePrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents UnaPaginaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuePagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuattroPagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeiPagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem500 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrePagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
