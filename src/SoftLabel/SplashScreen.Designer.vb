<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashScreen))
        Me.DistributorLogo = New System.Windows.Forms.PictureBox
        Me.PanelLogo = New System.Windows.Forms.Panel
        Me.lblPoweredBy = New System.Windows.Forms.Label
        Me.SyrivikLogo = New System.Windows.Forms.PictureBox
        Me.Copyright = New System.Windows.Forms.Label
        Me.Version = New System.Windows.Forms.Label
        Me.ApplicationTitle = New System.Windows.Forms.Label
        Me.lblCDKey = New System.Windows.Forms.Label
        CType(Me.DistributorLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLogo.SuspendLayout()
        CType(Me.SyrivikLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DistributorLogo
        '
        Me.DistributorLogo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DistributorLogo.Image = CType(resources.GetObject("DistributorLogo.Image"), System.Drawing.Image)
        Me.DistributorLogo.Location = New System.Drawing.Point(2, 2)
        Me.DistributorLogo.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.DistributorLogo.Name = "DistributorLogo"
        Me.DistributorLogo.Size = New System.Drawing.Size(730, 163)
        Me.DistributorLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.DistributorLogo.TabIndex = 0
        Me.DistributorLogo.TabStop = False
        '
        'PanelLogo
        '
        Me.PanelLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelLogo.Controls.Add(Me.lblPoweredBy)
        Me.PanelLogo.Controls.Add(Me.SyrivikLogo)
        Me.PanelLogo.Location = New System.Drawing.Point(2, 266)
        Me.PanelLogo.Name = "PanelLogo"
        Me.PanelLogo.Size = New System.Drawing.Size(233, 86)
        Me.PanelLogo.TabIndex = 4
        '
        'lblPoweredBy
        '
        Me.lblPoweredBy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblPoweredBy.BackColor = System.Drawing.Color.Transparent
        Me.lblPoweredBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoweredBy.Location = New System.Drawing.Point(1, 15)
        Me.lblPoweredBy.Name = "lblPoweredBy"
        Me.lblPoweredBy.Size = New System.Drawing.Size(215, 24)
        Me.lblPoweredBy.TabIndex = 4
        Me.lblPoweredBy.Text = "Graphic Engine Powered by"
        Me.lblPoweredBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SyrivikLogo
        '
        Me.SyrivikLogo.Image = CType(resources.GetObject("SyrivikLogo.Image"), System.Drawing.Image)
        Me.SyrivikLogo.Location = New System.Drawing.Point(3, 42)
        Me.SyrivikLogo.Name = "SyrivikLogo"
        Me.SyrivikLogo.Size = New System.Drawing.Size(155, 35)
        Me.SyrivikLogo.TabIndex = 3
        Me.SyrivikLogo.TabStop = False
        '
        'Copyright
        '
        Me.Copyright.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copyright.Location = New System.Drawing.Point(243, 245)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(480, 23)
        Me.Copyright.TabIndex = 9
        Me.Copyright.Text = "Copyright"
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Version
        '
        Me.Version.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.Location = New System.Drawing.Point(190, 218)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(533, 20)
        Me.Version.TabIndex = 8
        Me.Version.Text = "Version {0}.{1:00}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ApplicationTitle.Location = New System.Drawing.Point(507, 168)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(225, 43)
        Me.ApplicationTitle.TabIndex = 7
        Me.ApplicationTitle.Text = "ApplicationTitle"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblCDKey
        '
        Me.lblCDKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCDKey.BackColor = System.Drawing.Color.Transparent
        Me.lblCDKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCDKey.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCDKey.Location = New System.Drawing.Point(292, 308)
        Me.lblCDKey.Name = "lblCDKey"
        Me.lblCDKey.Size = New System.Drawing.Size(431, 34)
        Me.lblCDKey.TabIndex = 10
        Me.lblCDKey.Text = "Versione non registrata"
        Me.lblCDKey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(735, 355)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblCDKey)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.Controls.Add(Me.PanelLogo)
        Me.Controls.Add(Me.DistributorLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.DistributorLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLogo.ResumeLayout(False)
        CType(Me.SyrivikLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DistributorLogo As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLogo As System.Windows.Forms.Panel
    Friend WithEvents lblPoweredBy As System.Windows.Forms.Label
    Friend WithEvents SyrivikLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents lblCDKey As System.Windows.Forms.Label

End Class
