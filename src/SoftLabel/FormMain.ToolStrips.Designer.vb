Partial Class FormMain
    Inherits Syrivik.Windows.Forms.MdiParentForm

    Friend WithEvents ToolStripPanel1 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripEdit As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanel2 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripInsert As System.Windows.Forms.ToolStrip
    Friend WithEvents ImageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanel3 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ThePrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents RectangleToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ThePrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents ZoomToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ZoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerDoZoom As System.Windows.Forms.Timer
    Friend WithEvents ToolStripFormat As System.Windows.Forms.ToolStrip
    Friend WithEvents SendToBackToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SendBackwardToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BringForwardToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BringToFrontToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UngroupToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RotateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripText As System.Windows.Forms.ToolStrip
    Friend WithEvents FontFamilyToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents FontSizeToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents UnderlineToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BoldToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ItalicToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AlignLeftToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AlignCenterToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AlignRightToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontToolStripColorPicker As Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDrawing As System.Windows.Forms.ToolStrip
    Friend WithEvents LineToolStripColorPicker As Syrivik.Windows.Forms.OfficePickers.ColorPicker.ToolStripColorPicker

End Class
