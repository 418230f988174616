Partial Class PlaybackSpeedCtrl
    Inherits CustomPopupControls.CustomPopupControls.PopupWindowBase

    Friend WithEvents lblPlaybackSpeed As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl4X As System.Windows.Forms.Label
    Friend WithEvents lblNormal As System.Windows.Forms.Label
    Friend WithEvents lbl3x As System.Windows.Forms.Label
    Friend WithEvents lbl2x As System.Windows.Forms.Label
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pbxImage As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Private Sub InitializeComponent()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.lbl2x = New System.Windows.Forms.Label()
        Me.lbl3x = New System.Windows.Forms.Label()
        Me.lblNormal = New System.Windows.Forms.Label()
        Me.lbl4X = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblPlaybackSpeed = New System.Windows.Forms.Label()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.pbxImage = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlText.SuspendLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackBar1
        '
        Me.TrackBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(5, 3)
        Me.TrackBar1.Maximum = 3
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(198, 52)
        Me.TrackBar1.TabIndex = 4
        Me.TrackBar1.Value = 1
        '
        'lbl2x
        '
        Me.lbl2x.AutoSize = True
        Me.lbl2x.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl2x.Location = New System.Drawing.Point(64, 37)
        Me.lbl2x.Name = "lbl2x"
        Me.lbl2x.Size = New System.Drawing.Size(20, 13)
        Me.lbl2x.TabIndex = 6
        Me.lbl2x.Text = "2x"
        '
        'lbl3x
        '
        Me.lbl3x.AutoSize = True
        Me.lbl3x.Location = New System.Drawing.Point(124, 37)
        Me.lbl3x.Name = "lbl3x"
        Me.lbl3x.Size = New System.Drawing.Size(18, 13)
        Me.lbl3x.TabIndex = 7
        Me.lbl3x.Text = "3x"
        '
        'lblNormal
        '
        Me.lblNormal.AutoSize = True
        Me.lblNormal.Location = New System.Drawing.Point(3, 37)
        Me.lblNormal.Name = "lblNormal"
        Me.lblNormal.Size = New System.Drawing.Size(40, 13)
        Me.lblNormal.TabIndex = 5
        Me.lblNormal.Text = "Normal"
        '
        'lbl4X
        '
        Me.lbl4X.AutoSize = True
        Me.lbl4X.Location = New System.Drawing.Point(180, 37)
        Me.lbl4X.Name = "lbl4X"
        Me.lbl4X.Size = New System.Drawing.Size(18, 13)
        Me.lbl4X.TabIndex = 8
        Me.lbl4X.Text = "4x"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl4X)
        Me.Panel1.Controls.Add(Me.lblNormal)
        Me.Panel1.Controls.Add(Me.lbl3x)
        Me.Panel1.Controls.Add(Me.lbl2x)
        Me.Panel1.Controls.Add(Me.TrackBar1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 41)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.Panel1.Size = New System.Drawing.Size(208, 58)
        Me.Panel1.TabIndex = 9
        '
        'lblPlaybackSpeed
        '
        Me.lblPlaybackSpeed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlaybackSpeed.AutoSize = True
        Me.lblPlaybackSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPlaybackSpeed.Location = New System.Drawing.Point(17, 10)
        Me.lblPlaybackSpeed.Name = "lblPlaybackSpeed"
        Me.lblPlaybackSpeed.Size = New System.Drawing.Size(99, 13)
        Me.lblPlaybackSpeed.TabIndex = 10
        Me.lblPlaybackSpeed.Text = "Playback Speed"
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.pbxImage)
        Me.pnlText.Controls.Add(Me.btnClose)
        Me.pnlText.Controls.Add(Me.lblPlaybackSpeed)
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlText.Location = New System.Drawing.Point(3, 3)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Size = New System.Drawing.Size(208, 38)
        Me.pnlText.TabIndex = 11
        '
        'pbxImage
        '
        Me.pbxImage.BackgroundImage = My.Resources.Resources.player_fast
        Me.pbxImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pbxImage.Location = New System.Drawing.Point(3, 3)
        Me.pbxImage.Name = "pbxImage"
        Me.pbxImage.Size = New System.Drawing.Size(24, 24)
        Me.pbxImage.TabIndex = 9
        Me.pbxImage.TabStop = False
        Me.pbxImage.Visible = False
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = My.Resources.Resources.TabNormal
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Location = New System.Drawing.Point(193, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(13, 13)
        Me.btnClose.TabIndex = 12
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'PlaybackSpeedCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlText)
        Me.Name = "PlaybackSpeedCtrl"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(214, 102)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        CType(Me.pbxImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
