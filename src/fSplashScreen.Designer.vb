<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSplashScreen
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSplashScreen))
    Me.btnLaunch = New System.Windows.Forms.Button()
    Me.btnExit = New System.Windows.Forms.Button()
    Me.lblMdiStatus = New System.Windows.Forms.Label()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.Copyright = New System.Windows.Forms.Label()
    Me.Version = New System.Windows.Forms.Label()
    Me.Panel1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnLaunch
    '
    Me.btnLaunch.BackColor = System.Drawing.Color.Transparent
    Me.btnLaunch.FlatAppearance.BorderSize = 0
    Me.btnLaunch.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.btnLaunch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Maroon
    Me.btnLaunch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnLaunch.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnLaunch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.btnLaunch.Location = New System.Drawing.Point(-1, 1)
    Me.btnLaunch.Name = "btnLaunch"
    Me.btnLaunch.Size = New System.Drawing.Size(89, 34)
    Me.btnLaunch.TabIndex = 7
    Me.btnLaunch.Text = "Launch"
    Me.btnLaunch.UseVisualStyleBackColor = False
    Me.btnLaunch.Visible = False
    '
    'btnExit
    '
    Me.btnExit.AutoSize = True
    Me.btnExit.BackColor = System.Drawing.Color.Transparent
    Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnExit.FlatAppearance.BorderSize = 0
    Me.btnExit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
    Me.btnExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Maroon
    Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnExit.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.btnExit.Location = New System.Drawing.Point(516, -10)
    Me.btnExit.Name = "btnExit"
    Me.btnExit.Size = New System.Drawing.Size(46, 26)
    Me.btnExit.TabIndex = 8
    Me.btnExit.Text = "Exit"
    Me.btnExit.UseVisualStyleBackColor = False
    Me.btnExit.Visible = False
    '
    'lblMdiStatus
    '
    Me.lblMdiStatus.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.lblMdiStatus.BackColor = System.Drawing.Color.AntiqueWhite
    Me.lblMdiStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblMdiStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMdiStatus.ForeColor = System.Drawing.Color.Black
    Me.lblMdiStatus.Location = New System.Drawing.Point(28, 26)
    Me.lblMdiStatus.Name = "lblMdiStatus"
    Me.lblMdiStatus.Size = New System.Drawing.Size(507, 27)
    Me.lblMdiStatus.TabIndex = 9
    Me.lblMdiStatus.Text = "Checking ...."
    Me.lblMdiStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Controls.Add(Me.Copyright)
    Me.Panel1.Controls.Add(Me.Version)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 88)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(562, 61)
    Me.Panel1.TabIndex = 11
    '
    'PictureBox1
    '
    Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
    Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.PictureBox1.Location = New System.Drawing.Point(351, 10)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(185, 41)
    Me.PictureBox1.TabIndex = 13
    Me.PictureBox1.TabStop = False
    '
    'Copyright
    '
    Me.Copyright.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Copyright.AutoSize = True
    Me.Copyright.BackColor = System.Drawing.Color.Transparent
    Me.Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Copyright.ForeColor = System.Drawing.Color.RosyBrown
    Me.Copyright.Location = New System.Drawing.Point(26, 10)
    Me.Copyright.Name = "Copyright"
    Me.Copyright.Size = New System.Drawing.Size(76, 16)
    Me.Copyright.TabIndex = 12
    Me.Copyright.Text = "Copywrite"
    Me.Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.Copyright.Visible = False
    '
    'Version
    '
    Me.Version.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Version.AutoSize = True
    Me.Version.BackColor = System.Drawing.Color.Transparent
    Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Version.ForeColor = System.Drawing.Color.RosyBrown
    Me.Version.Location = New System.Drawing.Point(26, 38)
    Me.Version.Name = "Version"
    Me.Version.Size = New System.Drawing.Size(105, 13)
    Me.Version.TabIndex = 11
    Me.Version.Text = "{0}.{1:00}.{2}.{3}"
    Me.Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'fSplashScreen
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Turquoise
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.CancelButton = Me.btnExit
    Me.ClientSize = New System.Drawing.Size(562, 149)
    Me.ControlBox = False
    Me.Controls.Add(Me.lblMdiStatus)
    Me.Controls.Add(Me.btnExit)
    Me.Controls.Add(Me.btnLaunch)
    Me.Controls.Add(Me.Panel1)
    Me.DoubleBuffered = True
    Me.ForeColor = System.Drawing.Color.Coral
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "fSplashScreen"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "]["
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents btnLaunch As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblMdiStatus As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
  End Class
