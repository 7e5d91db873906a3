<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MySplashScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pic_eldetix_logo = New System.Windows.Forms.PictureBox()
        Me.lb_copyright = New System.Windows.Forms.Label()
        Me.lb_applicationtitle = New System.Windows.Forms.Label()
        Me.lb_ecs = New System.Windows.Forms.Label()
        Me.lb_easy_control_system = New System.Windows.Forms.Label()
        CType(Me.pic_eldetix_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pic_eldetix_logo
        '
        Me.pic_eldetix_logo.BackColor = System.Drawing.Color.Transparent
        Me.pic_eldetix_logo.Image = My.Resources.Resources.Pic_Eldetix_Logo_klein
        Me.pic_eldetix_logo.Location = New System.Drawing.Point(426, 0)
        Me.pic_eldetix_logo.Name = "pic_eldetix_logo"
        Me.pic_eldetix_logo.Size = New System.Drawing.Size(172, 60)
        Me.pic_eldetix_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_eldetix_logo.TabIndex = 4
        Me.pic_eldetix_logo.TabStop = False
        '
        'lb_copyright
        '
        Me.lb_copyright.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_copyright.AutoSize = True
        Me.lb_copyright.BackColor = System.Drawing.Color.Transparent
        Me.lb_copyright.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_copyright.Location = New System.Drawing.Point(374, 295)
        Me.lb_copyright.Name = "lb_copyright"
        Me.lb_copyright.Size = New System.Drawing.Size(231, 14)
        Me.lb_copyright.TabIndex = 5
        Me.lb_copyright.Text = "Copyright © Eldetix Elektronik GmbH 2013"
        Me.lb_copyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_applicationtitle
        '
        Me.lb_applicationtitle.AutoSize = True
        Me.lb_applicationtitle.BackColor = System.Drawing.Color.Transparent
        Me.lb_applicationtitle.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_applicationtitle.Location = New System.Drawing.Point(28, 201)
        Me.lb_applicationtitle.Name = "lb_applicationtitle"
        Me.lb_applicationtitle.Size = New System.Drawing.Size(180, 29)
        Me.lb_applicationtitle.TabIndex = 6
        Me.lb_applicationtitle.Text = "Anwendungstitel"
        Me.lb_applicationtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_ecs
        '
        Me.lb_ecs.AutoSize = True
        Me.lb_ecs.BackColor = System.Drawing.Color.Transparent
        Me.lb_ecs.Font = New System.Drawing.Font("Calibri", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ecs.ForeColor = System.Drawing.Color.White
        Me.lb_ecs.Location = New System.Drawing.Point(23, 67)
        Me.lb_ecs.Name = "lb_ecs"
        Me.lb_ecs.Size = New System.Drawing.Size(118, 59)
        Me.lb_ecs.TabIndex = 7
        Me.lb_ecs.Text = "E C S"
        Me.lb_ecs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_easy_control_system
        '
        Me.lb_easy_control_system.AutoSize = True
        Me.lb_easy_control_system.BackColor = System.Drawing.Color.Transparent
        Me.lb_easy_control_system.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_easy_control_system.ForeColor = System.Drawing.Color.White
        Me.lb_easy_control_system.Location = New System.Drawing.Point(28, 131)
        Me.lb_easy_control_system.Name = "lb_easy_control_system"
        Me.lb_easy_control_system.Size = New System.Drawing.Size(216, 26)
        Me.lb_easy_control_system.TabIndex = 8
        Me.lb_easy_control_system.Text = "Easy    Control    System"
        Me.lb_easy_control_system.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MySplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Pic_New_Splash
        Me.ClientSize = New System.Drawing.Size(620, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.lb_easy_control_system)
        Me.Controls.Add(Me.lb_ecs)
        Me.Controls.Add(Me.lb_applicationtitle)
        Me.Controls.Add(Me.lb_copyright)
        Me.Controls.Add(Me.pic_eldetix_logo)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MySplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.pic_eldetix_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pic_eldetix_logo As System.Windows.Forms.PictureBox
    Friend WithEvents lb_copyright As System.Windows.Forms.Label
    Friend WithEvents lb_applicationtitle As System.Windows.Forms.Label
    Friend WithEvents lb_ecs As System.Windows.Forms.Label
    Friend WithEvents lb_easy_control_system As System.Windows.Forms.Label
End Class
