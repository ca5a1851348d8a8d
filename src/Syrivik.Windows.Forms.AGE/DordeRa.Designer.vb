<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DordeRa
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RulerControlHorizontal = New Syrivik.Windows.Forms.RulerControl
        Me.TorviTix1 = New Syrivik.Windows.Forms.AGE.TorviTix
        Me.RulerControlVertical = New Syrivik.Windows.Forms.RulerControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'RulerControlHorizontal
        '
        Me.RulerControlHorizontal.Divisions = 10
        Me.RulerControlHorizontal.EndValue = 10.0!
        Me.RulerControlHorizontal.ForeColor = System.Drawing.Color.Black
        Me.RulerControlHorizontal.Location = New System.Drawing.Point(22, 0)
        Me.RulerControlHorizontal.Margin = New System.Windows.Forms.Padding(0)
        Me.RulerControlHorizontal.MiddleMarkFactor = 3
        Me.RulerControlHorizontal.MouseTrackingOn = True
        Me.RulerControlHorizontal.Name = "RulerControlHorizontal"
        Me.RulerControlHorizontal.Orientation = Syrivik.Windows.Forms.enumOrientation.orHorizontal
        Me.RulerControlHorizontal.RulerAlignment = Syrivik.Windows.Forms.enumRulerAlignment.raRightOrBottom
        Me.RulerControlHorizontal.Size = New System.Drawing.Size(228, 19)
        Me.RulerControlHorizontal.StartValue = 0.0!
        Me.RulerControlHorizontal.TabIndex = 14
        Me.RulerControlHorizontal.Text = "RulerControl2"
        Me.RulerControlHorizontal.VerticalNumbers = False
        '
        'TorviTix1
        '
        Me.TorviTix1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TorviTix1.Context = Nothing
        Me.TorviTix1.Location = New System.Drawing.Point(22, 22)
        Me.TorviTix1.Margin = New System.Windows.Forms.Padding(0)
        Me.TorviTix1.MinimumSize = New System.Drawing.Size(50, 10)
        Me.TorviTix1.Name = "TorviTix1"
        Me.TorviTix1.Size = New System.Drawing.Size(243, 180)
        Me.TorviTix1.TabIndex = 13
        '
        'RulerControlVertical
        '
        Me.RulerControlVertical.Divisions = 10
        Me.RulerControlVertical.EndValue = 10.0!
        Me.RulerControlVertical.ForeColor = System.Drawing.Color.Black
        Me.RulerControlVertical.Location = New System.Drawing.Point(0, 22)
        Me.RulerControlVertical.Margin = New System.Windows.Forms.Padding(0)
        Me.RulerControlVertical.MiddleMarkFactor = 3
        Me.RulerControlVertical.MouseTrackingOn = True
        Me.RulerControlVertical.Name = "RulerControlVertical"
        Me.RulerControlVertical.Orientation = Syrivik.Windows.Forms.enumOrientation.orVertical
        Me.RulerControlVertical.RulerAlignment = Syrivik.Windows.Forms.enumRulerAlignment.raRightOrBottom
        Me.RulerControlVertical.Size = New System.Drawing.Size(19, 165)
        Me.RulerControlVertical.StartValue = 0.0!
        Me.RulerControlVertical.TabIndex = 12
        Me.RulerControlVertical.Text = "RulerControl1"
        Me.RulerControlVertical.VerticalNumbers = True
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(22, 22)
        Me.Panel1.TabIndex = 15
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Location = New System.Drawing.Point(249, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(17, 19)
        Me.Panel2.TabIndex = 16
        Me.Panel2.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Location = New System.Drawing.Point(0, 186)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(19, 16)
        Me.Panel3.TabIndex = 17
        Me.Panel3.Visible = False
        '
        'DordeRa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RulerControlHorizontal)
        Me.Controls.Add(Me.TorviTix1)
        Me.Controls.Add(Me.RulerControlVertical)
        Me.Name = "DordeRa"
        Me.Size = New System.Drawing.Size(266, 202)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RulerControlHorizontal As Syrivik.Windows.Forms.RulerControl
    Friend WithEvents TorviTix1 As Syrivik.Windows.Forms.AGE.TorviTix
    Friend WithEvents RulerControlVertical As Syrivik.Windows.Forms.RulerControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

End Class
