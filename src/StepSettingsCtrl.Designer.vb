Partial Class StepSettingsCtrl
    Inherits CustomPopupControls.CustomPopupControls.PopupWindowBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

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
    Friend WithEvents rbtnFrames As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbtnFrames = New System.Windows.Forms.RadioButton
        Me.rbtnSeconds = New System.Windows.Forms.RadioButton
        Me.lblSeekSettings = New System.Windows.Forms.Label
        Me.cboFrames = New System.Windows.Forms.ComboBox
        Me.cboSeconds = New System.Windows.Forms.ComboBox
        Me.lblFrames = New System.Windows.Forms.Label
        Me.lblSeconds = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.nudSeconds = New DSNumericUpDown
        Me.nudFrames = New DSNumericUpDown
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbtnFrames
        '
        Me.rbtnFrames.AutoSize = True
        Me.rbtnFrames.Checked = True
        Me.rbtnFrames.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbtnFrames.Location = New System.Drawing.Point(34, 42)
        Me.rbtnFrames.Name = "rbtnFrames"
        Me.rbtnFrames.Size = New System.Drawing.Size(61, 17)
        Me.rbtnFrames.TabIndex = 0
        Me.rbtnFrames.TabStop = True
        Me.rbtnFrames.Text = "Step by"
        Me.rbtnFrames.UseVisualStyleBackColor = True
        '
        'rbtnSeconds
        '
        Me.rbtnSeconds.AutoSize = True
        Me.rbtnSeconds.Location = New System.Drawing.Point(34, 70)
        Me.rbtnSeconds.Name = "rbtnSeconds"
        Me.rbtnSeconds.Size = New System.Drawing.Size(61, 17)
        Me.rbtnSeconds.TabIndex = 1
        Me.rbtnSeconds.Text = "Step by"
        Me.rbtnSeconds.UseVisualStyleBackColor = True
        '
        'lblSeekSettings
        '
        Me.lblSeekSettings.AutoSize = True
        Me.lblSeekSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSeekSettings.Location = New System.Drawing.Point(12, 16)
        Me.lblSeekSettings.Name = "lblSeekSettings"
        Me.lblSeekSettings.Size = New System.Drawing.Size(83, 13)
        Me.lblSeekSettings.TabIndex = 2
        Me.lblSeekSettings.Text = "Step Settings"
        '
        'cboFrames
        '
        Me.cboFrames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrames.Items.AddRange(New Object() {"1", "5", "10", "Custom"})
        Me.cboFrames.Location = New System.Drawing.Point(216, 118)
        Me.cboFrames.Name = "cboFrames"
        Me.cboFrames.Size = New System.Drawing.Size(65, 21)
        Me.cboFrames.TabIndex = 3
        Me.cboFrames.Visible = False
        '
        'cboSeconds
        '
        Me.cboSeconds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeconds.Items.AddRange(New Object() {"1", "5", "10", "Custom"})
        Me.cboSeconds.Location = New System.Drawing.Point(216, 145)
        Me.cboSeconds.Name = "cboSeconds"
        Me.cboSeconds.Size = New System.Drawing.Size(65, 21)
        Me.cboSeconds.TabIndex = 4
        Me.cboSeconds.Visible = False
        '
        'lblFrames
        '
        Me.lblFrames.AutoSize = True
        Me.lblFrames.Location = New System.Drawing.Point(143, 44)
        Me.lblFrames.Name = "lblFrames"
        Me.lblFrames.Size = New System.Drawing.Size(47, 13)
        Me.lblFrames.TabIndex = 7
        Me.lblFrames.Text = "Frame(s)"
        '
        'lblSeconds
        '
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Location = New System.Drawing.Point(143, 72)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(55, 13)
        Me.lblSeconds.TabIndex = 8
        Me.lblSeconds.Text = "Second(s)"
        '
        'btnOk
        '
        Me.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.Location = New System.Drawing.Point(141, 105)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(60, 20)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = My.Resources.TabNormal
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Location = New System.Drawing.Point(188, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(13, 13)
        Me.btnClose.TabIndex = 10
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(4, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 3)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.step_forward_3
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(7, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'nudSeconds
        '
        Me.nudSeconds.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSeconds.Location = New System.Drawing.Point(101, 68)
        Me.nudSeconds.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSeconds.Name = "nudSeconds"
        Me.nudSeconds.Size = New System.Drawing.Size(40, 20)
        Me.nudSeconds.TabIndex = 6
        Me.nudSeconds.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'nudFrames
        '
        Me.nudFrames.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudFrames.Location = New System.Drawing.Point(101, 40)
        Me.nudFrames.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudFrames.Name = "nudFrames"
        Me.nudFrames.Size = New System.Drawing.Size(40, 20)
        Me.nudFrames.TabIndex = 5
        Me.nudFrames.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'StepSettingsCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.lblFrames)
        Me.Controls.Add(Me.nudSeconds)
        Me.Controls.Add(Me.nudFrames)
        Me.Controls.Add(Me.cboSeconds)
        Me.Controls.Add(Me.cboFrames)
        Me.Controls.Add(Me.lblSeekSettings)
        Me.Controls.Add(Me.rbtnSeconds)
        Me.Controls.Add(Me.rbtnFrames)
        Me.Name = "StepSettingsCtrl"
        Me.Size = New System.Drawing.Size(207, 132)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFrames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbtnSeconds As System.Windows.Forms.RadioButton
    Friend WithEvents lblSeekSettings As System.Windows.Forms.Label
    Friend WithEvents cboFrames As System.Windows.Forms.ComboBox
    Friend WithEvents cboSeconds As System.Windows.Forms.ComboBox
    Friend WithEvents nudFrames As PlayerControl.DSNumericUpDown
    Friend WithEvents nudSeconds As PlayerControl.DSNumericUpDown
    Friend WithEvents lblFrames As System.Windows.Forms.Label
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
