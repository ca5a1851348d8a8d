<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TorviTix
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TextEditBox = New AGERichTextBox()
        Me.ThePanel = New System.Windows.Forms.Panel()
        Me.PicCanvas = New AGEContext.EnhancedPictureBox()
        Me.ThePanel.SuspendLayout()
        CType(Me.PicCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditBox
        '
        Me.TextEditBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextEditBox.Location = New System.Drawing.Point(17, 16)
        Me.TextEditBox.Margin = New System.Windows.Forms.Padding(0)
        Me.TextEditBox.Name = "TextEditBox"
        Me.TextEditBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.TextEditBox.Size = New System.Drawing.Size(74, 71)
        Me.TextEditBox.TabIndex = 1
        Me.TextEditBox.Text = ""
        Me.TextEditBox.Visible = False
        '
        'ThePanel
        '
        Me.ThePanel.AutoScroll = True
        Me.ThePanel.Controls.Add(Me.PicCanvas)
        Me.ThePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThePanel.Location = New System.Drawing.Point(0, 0)
        Me.ThePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ThePanel.MinimumSize = New System.Drawing.Size(20, 10)
        Me.ThePanel.Name = "ThePanel"
        Me.ThePanel.Size = New System.Drawing.Size(246, 215)
        Me.ThePanel.TabIndex = 2
        '
        'PicCanvas
        '
        Me.PicCanvas.BackColor = System.Drawing.Color.White
        Me.PicCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCanvas.Controls.Add(Me.TextEditBox)
        Me.PicCanvas.Location = New System.Drawing.Point(0, 0)
        Me.PicCanvas.Margin = New System.Windows.Forms.Padding(0)
        Me.PicCanvas.MinimumSize = New System.Drawing.Size(20, 10)
        Me.PicCanvas.Name = "PicCanvas"
        Me.PicCanvas.Size = New System.Drawing.Size(246, 215)
        Me.PicCanvas.TabIndex = 1
        Me.PicCanvas.TabStop = False
        '
        'TorviTix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ThePanel)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(20, 10)
        Me.Name = "TorviTix"
        Me.Size = New System.Drawing.Size(246, 215)
        Me.ThePanel.ResumeLayout(False)
        CType(Me.PicCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextEditBox As AGERichTextBox
    Friend WithEvents ThePanel As System.Windows.Forms.Panel
    Friend WithEvents PicCanvas As AGEContext.EnhancedPictureBox

End Class
