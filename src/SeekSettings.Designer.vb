<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeekSettings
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
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.rbtnSeekFrames = New System.Windows.Forms.RadioButton()
        Me.rbtnSeekSeconds = New System.Windows.Forms.RadioButton()
        Me.lblFrames = New System.Windows.Forms.Label()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRestoreDefaults = New System.Windows.Forms.Button()
        Me.gbxStepSettings = New System.Windows.Forms.GroupBox()
        Me.nudSeekSeconds = New PlayerControl.DSNumericUpDown()
        Me.nudSeekFrames = New PlayerControl.DSNumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbxPlayFilesContinously = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbxStepSettings.SuspendLayout()
        CType(Me.nudSeekSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSeekFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeading
        '
        Me.lblHeading.AutoSize = True
        Me.lblHeading.Location = New System.Drawing.Point(6, 28)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(234, 13)
        Me.lblHeading.TabIndex = 0
        Me.lblHeading.Text = "Specify step forward and step backward interval"
        '
        'rbtnSeekFrames
        '
        Me.rbtnSeekFrames.AutoSize = True
        Me.rbtnSeekFrames.Location = New System.Drawing.Point(26, 64)
        Me.rbtnSeekFrames.Name = "rbtnSeekFrames"
        Me.rbtnSeekFrames.Size = New System.Drawing.Size(254, 17)
        Me.rbtnSeekFrames.TabIndex = 1
        Me.rbtnSeekFrames.TabStop = True
        Me.rbtnSeekFrames.Text = "Set the step &forward or step backward interval to"
        Me.rbtnSeekFrames.UseVisualStyleBackColor = True
        '
        'rbtnSeekSeconds
        '
        Me.rbtnSeekSeconds.AutoSize = True
        Me.rbtnSeekSeconds.Location = New System.Drawing.Point(26, 91)
        Me.rbtnSeekSeconds.Name = "rbtnSeekSeconds"
        Me.rbtnSeekSeconds.Size = New System.Drawing.Size(254, 17)
        Me.rbtnSeekSeconds.TabIndex = 4
        Me.rbtnSeekSeconds.TabStop = True
        Me.rbtnSeekSeconds.Text = "&Set the step forward or step backward interval to"
        Me.rbtnSeekSeconds.UseVisualStyleBackColor = True
        '
        'lblFrames
        '
        Me.lblFrames.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFrames.AutoSize = True
        Me.lblFrames.Location = New System.Drawing.Point(344, 66)
        Me.lblFrames.Name = "lblFrames"
        Me.lblFrames.Size = New System.Drawing.Size(44, 13)
        Me.lblFrames.TabIndex = 3
        Me.lblFrames.Text = "frame(s)"
        '
        'lblSeconds
        '
        Me.lblSeconds.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Location = New System.Drawing.Point(344, 93)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(53, 13)
        Me.lblSeconds.TabIndex = 6
        Me.lblSeconds.Text = "second(s)"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(285, 213)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(359, 213)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(61, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRestoreDefaults
        '
        Me.btnRestoreDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestoreDefaults.Location = New System.Drawing.Point(13, 213)
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.Size = New System.Drawing.Size(97, 23)
        Me.btnRestoreDefaults.TabIndex = 9
        Me.btnRestoreDefaults.Text = "&Restore Defaults"
        Me.btnRestoreDefaults.UseVisualStyleBackColor = True
        '
        'gbxStepSettings
        '
        Me.gbxStepSettings.Controls.Add(Me.lblHeading)
        Me.gbxStepSettings.Controls.Add(Me.nudSeekSeconds)
        Me.gbxStepSettings.Controls.Add(Me.rbtnSeekFrames)
        Me.gbxStepSettings.Controls.Add(Me.nudSeekFrames)
        Me.gbxStepSettings.Controls.Add(Me.rbtnSeekSeconds)
        Me.gbxStepSettings.Controls.Add(Me.lblFrames)
        Me.gbxStepSettings.Controls.Add(Me.lblSeconds)
        Me.gbxStepSettings.Location = New System.Drawing.Point(12, 78)
        Me.gbxStepSettings.Name = "gbxStepSettings"
        Me.gbxStepSettings.Size = New System.Drawing.Size(407, 127)
        Me.gbxStepSettings.TabIndex = 14
        Me.gbxStepSettings.TabStop = False
        Me.gbxStepSettings.Text = "Step Settings"
        '
        'nudSeekSeconds
        '
        Me.nudSeekSeconds.Location = New System.Drawing.Point(285, 90)
        Me.nudSeekSeconds.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSeekSeconds.Name = "nudSeekSeconds"
        Me.nudSeekSeconds.Size = New System.Drawing.Size(52, 20)
        Me.nudSeekSeconds.TabIndex = 13
        Me.nudSeekSeconds.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudSeekFrames
        '
        Me.nudSeekFrames.Location = New System.Drawing.Point(285, 63)
        Me.nudSeekFrames.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSeekFrames.Name = "nudSeekFrames"
        Me.nudSeekFrames.Size = New System.Drawing.Size(52, 20)
        Me.nudSeekFrames.TabIndex = 12
        Me.nudSeekFrames.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbxPlayFilesContinously)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(407, 60)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Playback Settings"
        '
        'cbxPlayFilesContinously
        '
        Me.cbxPlayFilesContinously.AutoSize = True
        Me.cbxPlayFilesContinously.Location = New System.Drawing.Point(26, 28)
        Me.cbxPlayFilesContinously.Name = "cbxPlayFilesContinously"
        Me.cbxPlayFilesContinously.Size = New System.Drawing.Size(146, 17)
        Me.cbxPlayFilesContinously.TabIndex = 7
        Me.cbxPlayFilesContinously.Text = "Continue playing next File"
        Me.cbxPlayFilesContinously.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(405, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "frame(s)"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(405, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "second(s)"
        '
        'SeekSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(432, 248)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbxStepSettings)
        Me.Controls.Add(Me.btnRestoreDefaults)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SeekSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Player Settings"
        Me.gbxStepSettings.ResumeLayout(False)
        Me.gbxStepSettings.PerformLayout()
        CType(Me.nudSeekSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSeekFrames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents rbtnSeekFrames As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSeekSeconds As System.Windows.Forms.RadioButton
    Friend WithEvents lblFrames As System.Windows.Forms.Label
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRestoreDefaults As System.Windows.Forms.Button
    Friend WithEvents nudSeekSeconds As DSNumericUpDown
    Friend WithEvents nudSeekFrames As DSNumericUpDown
    Friend WithEvents gbxStepSettings As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbxPlayFilesContinously As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
