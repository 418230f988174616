<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Player
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.cboZoom = New System.Windows.Forms.ComboBox()
        Me.pnlTrkBar = New System.Windows.Forms.Panel()
        Me.tbrPlayer = New Trackbar.VISTA_Track()
        Me.pnlTimeDisplayBase = New System.Windows.Forms.Panel()
        Me.pnlTimeDispaly = New System.Windows.Forms.Panel()
        Me.lblTotDuration = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.pnlFileName = New System.Windows.Forms.Panel()
        Me.toolStrpButtons = New System.Windows.Forms.ToolStrip()
        Me.btnPlay_Pause = New System.Windows.Forms.ToolStripButton()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLoadPreviousFile = New System.Windows.Forms.ToolStripButton()
        Me.btnLoadNextFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFastRwd = New System.Windows.Forms.ToolStripButton()
        Me.btnFastFwd = New System.Windows.Forms.ToolStripButton()
        Me.btnPlaybackSettings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnStepBackwardByFrame = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnStepForwardByFrame = New System.Windows.Forms.ToolStripButton()
        Me.btnStepSettings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnContinuousFilePlayback = New System.Windows.Forms.ToolStripButton()
        Me.btnTakeSnapshot = New System.Windows.Forms.ToolStripButton()
        Me.btnFullScr = New System.Windows.Forms.ToolStripButton()
        Me.btnVol = New System.Windows.Forms.ToolStripButton()
        Me.lblPlaybackSpeedText = New System.Windows.Forms.ToolStripLabel()
        Me.cmnuSeekSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuSeekByFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu1Frame = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu5Frames = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu10Frames = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCustomFrames = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSeekBySeconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu1Second = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu5Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu10Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCustomSeconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntxtStripForward = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Normal2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Fast2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Fast3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Fast4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntxtStripRewind = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NormalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XSlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XVerySlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XSuperSlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.plnlBottom = New System.Windows.Forms.Panel()
        Me.pnlTrkBar_buttons = New System.Windows.Forms.Panel()
        Me.pnlPlayerBase = New System.Windows.Forms.Panel()
        Me.lblFixpos = New System.Windows.Forms.Label()
        Me.lblScroll = New System.Windows.Forms.Label()
        Me.tmrPhotoInterval = New System.Windows.Forms.Timer(Me.components)
        Me.pnlAudio = New System.Windows.Forms.Panel()
        Me.pnlTrkBar.SuspendLayout()
        Me.pnlTimeDisplayBase.SuspendLayout()
        Me.pnlTimeDispaly.SuspendLayout()
        Me.pnlFileName.SuspendLayout()
        Me.toolStrpButtons.SuspendLayout()
        Me.cmnuSeekSettings.SuspendLayout()
        Me.cntxtStripForward.SuspendLayout()
        Me.cntxtStripRewind.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.plnlBottom.SuspendLayout()
        Me.pnlTrkBar_buttons.SuspendLayout()
        Me.pnlPlayerBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboZoom
        '
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.FormattingEnabled = True
        Me.cboZoom.Items.AddRange(New Object() {"Fit to Window", "50%", "75%", "100%"})
        Me.cboZoom.Location = New System.Drawing.Point(354, 29)
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(69, 21)
        Me.cboZoom.TabIndex = 2
        Me.cboZoom.Visible = False
        '
        'pnlTrkBar
        '
        Me.pnlTrkBar.Controls.Add(Me.tbrPlayer)
        Me.pnlTrkBar.Controls.Add(Me.pnlTimeDisplayBase)
        Me.pnlTrkBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTrkBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlTrkBar.Name = "pnlTrkBar"
        Me.pnlTrkBar.Padding = New System.Windows.Forms.Padding(8, 5, 2, 5)
        Me.pnlTrkBar.Size = New System.Drawing.Size(580, 23)
        Me.pnlTrkBar.TabIndex = 0
        Me.pnlTrkBar.TabStop = True
        '
        'tbrPlayer
        '
        Me.tbrPlayer.AutoSize = True
        Me.tbrPlayer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbrPlayer.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.tbrPlayer.BackColor = System.Drawing.SystemColors.Control
        Me.tbrPlayer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.tbrPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbrPlayer.Location = New System.Drawing.Point(8, 5)
        Me.tbrPlayer.Margin = New System.Windows.Forms.Padding(0)
        Me.tbrPlayer.Maximum = 100.0R
        Me.tbrPlayer.Minimum = 0.0R
        Me.tbrPlayer.MinimumSize = New System.Drawing.Size(9, 9)
        Me.tbrPlayer.Name = "tbrPlayer"
        Me.tbrPlayer.Size = New System.Drawing.Size(446, 13)
        Me.tbrPlayer.TabIndex = 0
        Me.tbrPlayer.Value = 0.0R
        '
        'pnlTimeDisplayBase
        '
        Me.pnlTimeDisplayBase.Controls.Add(Me.pnlTimeDispaly)
        Me.pnlTimeDisplayBase.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlTimeDisplayBase.Location = New System.Drawing.Point(454, 5)
        Me.pnlTimeDisplayBase.Name = "pnlTimeDisplayBase"
        Me.pnlTimeDisplayBase.Size = New System.Drawing.Size(124, 13)
        Me.pnlTimeDisplayBase.TabIndex = 2
        Me.pnlTimeDisplayBase.TabStop = True
        '
        'pnlTimeDispaly
        '
        Me.pnlTimeDispaly.Controls.Add(Me.lblTotDuration)
        Me.pnlTimeDispaly.Controls.Add(Me.lblDuration)
        Me.pnlTimeDispaly.Controls.Add(Me.lblSeparator)
        Me.pnlTimeDispaly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTimeDispaly.Location = New System.Drawing.Point(0, 0)
        Me.pnlTimeDispaly.Name = "pnlTimeDispaly"
        Me.pnlTimeDispaly.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.pnlTimeDispaly.Size = New System.Drawing.Size(124, 13)
        Me.pnlTimeDispaly.TabIndex = 1
        Me.pnlTimeDispaly.TabStop = True
        '
        'lblTotDuration
        '
        Me.lblTotDuration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotDuration.AutoSize = True
        Me.lblTotDuration.Location = New System.Drawing.Point(68, 0)
        Me.lblTotDuration.Name = "lblTotDuration"
        Me.lblTotDuration.Size = New System.Drawing.Size(49, 13)
        Me.lblTotDuration.TabIndex = 7
        Me.lblTotDuration.Text = "00:00:00"
        '
        'lblDuration
        '
        Me.lblDuration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(12, 0)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(49, 13)
        Me.lblDuration.TabIndex = 9
        Me.lblDuration.Text = "00:00:00"
        '
        'lblSeparator
        '
        Me.lblSeparator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator.AutoSize = True
        Me.lblSeparator.Location = New System.Drawing.Point(59, 0)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(12, 13)
        Me.lblSeparator.TabIndex = 8
        Me.lblSeparator.Text = "/"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.ForeColor = System.Drawing.Color.LightGray
        Me.lblFileName.Location = New System.Drawing.Point(211, 1)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(54, 13)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.Text = "File Name"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFileName.Visible = False
        '
        'pnlFileName
        '
        Me.pnlFileName.AutoSize = True
        Me.pnlFileName.BackColor = System.Drawing.SystemColors.WindowText
        Me.pnlFileName.Controls.Add(Me.lblFileName)
        Me.pnlFileName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFileName.Location = New System.Drawing.Point(0, 0)
        Me.pnlFileName.Name = "pnlFileName"
        Me.pnlFileName.Size = New System.Drawing.Size(580, 14)
        Me.pnlFileName.TabIndex = 10
        Me.pnlFileName.Visible = False
        '
        'toolStrpButtons
        '
        Me.toolStrpButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolStrpButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrpButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPlay_Pause, Me.btnStop, Me.ToolStripSeparator1, Me.btnLoadPreviousFile, Me.btnLoadNextFile, Me.ToolStripSeparator2, Me.btnFastRwd, Me.btnFastFwd, Me.btnPlaybackSettings, Me.ToolStripSeparator3, Me.tsBtnStepBackwardByFrame, Me.tsbtnStepForwardByFrame, Me.btnStepSettings, Me.ToolStripSeparator5, Me.btnContinuousFilePlayback, Me.btnTakeSnapshot, Me.btnFullScr, Me.btnVol, Me.lblPlaybackSpeedText})
        Me.toolStrpButtons.Location = New System.Drawing.Point(0, 20)
        Me.toolStrpButtons.Name = "toolStrpButtons"
        Me.toolStrpButtons.Padding = New System.Windows.Forms.Padding(5, 0, 5, 1)
        Me.toolStrpButtons.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStrpButtons.Size = New System.Drawing.Size(580, 34)
        Me.toolStrpButtons.TabIndex = 1
        Me.toolStrpButtons.Text = "ToolStrip1"
        '
        'btnPlay_Pause
        '
        Me.btnPlay_Pause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPlay_Pause.Image = My.Resources.Resources.play
        Me.btnPlay_Pause.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPlay_Pause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlay_Pause.Name = "btnPlay_Pause"
        Me.btnPlay_Pause.Size = New System.Drawing.Size(28, 30)
        Me.btnPlay_Pause.Text = "Play"
        Me.btnPlay_Pause.ToolTipText = "Play/Pause"
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = My.Resources.Resources.stop_playback
        Me.btnStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(28, 30)
        Me.btnStop.Text = "ToolStripButton2"
        Me.btnStop.ToolTipText = "Stop"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 33)
        '
        'btnLoadPreviousFile
        '
        Me.btnLoadPreviousFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadPreviousFile.Image = My.Resources.Resources.down_button
        Me.btnLoadPreviousFile.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnLoadPreviousFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadPreviousFile.Name = "btnLoadPreviousFile"
        Me.btnLoadPreviousFile.Size = New System.Drawing.Size(28, 30)
        Me.btnLoadPreviousFile.Text = "ToolStripButton1"
        Me.btnLoadPreviousFile.ToolTipText = "Previous File"
        '
        'btnLoadNextFile
        '
        Me.btnLoadNextFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadNextFile.Image = My.Resources.Resources.up_button
        Me.btnLoadNextFile.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnLoadNextFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadNextFile.Name = "btnLoadNextFile"
        Me.btnLoadNextFile.Size = New System.Drawing.Size(28, 30)
        Me.btnLoadNextFile.ToolTipText = "Next File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 33)
        '
        'btnFastRwd
        '
        Me.btnFastRwd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFastRwd.Image = My.Resources.Resources.rewind
        Me.btnFastRwd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFastRwd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFastRwd.Name = "btnFastRwd"
        Me.btnFastRwd.Size = New System.Drawing.Size(28, 30)
        Me.btnFastRwd.Text = "Fast Rewind"
        Me.btnFastRwd.ToolTipText = "Rewind"
        '
        'btnFastFwd
        '
        Me.btnFastFwd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFastFwd.Image = My.Resources.Resources.forward
        Me.btnFastFwd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFastFwd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFastFwd.Name = "btnFastFwd"
        Me.btnFastFwd.Size = New System.Drawing.Size(28, 30)
        Me.btnFastFwd.Text = "Fast Forward"
        Me.btnFastFwd.ToolTipText = "Forward"
        '
        'btnPlaybackSettings
        '
        Me.btnPlaybackSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPlaybackSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPlaybackSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPlaybackSettings.Name = "btnPlaybackSettings"
        Me.btnPlaybackSettings.Size = New System.Drawing.Size(13, 30)
        Me.btnPlaybackSettings.Text = "Playback Settings"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 33)
        '
        'tsBtnStepBackwardByFrame
        '
        Me.tsBtnStepBackwardByFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnStepBackwardByFrame.Image = My.Resources.Resources.step_backward
        Me.tsBtnStepBackwardByFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnStepBackwardByFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnStepBackwardByFrame.Name = "tsBtnStepBackwardByFrame"
        Me.tsBtnStepBackwardByFrame.Size = New System.Drawing.Size(28, 30)
        Me.tsBtnStepBackwardByFrame.Text = "Step backward "
        '
        'tsbtnStepForwardByFrame
        '
        Me.tsbtnStepForwardByFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnStepForwardByFrame.Image = My.Resources.Resources.step_forward
        Me.tsbtnStepForwardByFrame.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnStepForwardByFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnStepForwardByFrame.Name = "tsbtnStepForwardByFrame"
        Me.tsbtnStepForwardByFrame.Size = New System.Drawing.Size(28, 30)
        Me.tsbtnStepForwardByFrame.Text = "Step forward "
        '
        'btnStepSettings
        '
        Me.btnStepSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStepSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStepSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStepSettings.Name = "btnStepSettings"
        Me.btnStepSettings.Size = New System.Drawing.Size(13, 30)
        Me.btnStepSettings.Text = "Step Settings"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 33)
        '
        'btnContinuousFilePlayback
        '
        Me.btnContinuousFilePlayback.CheckOnClick = True
        Me.btnContinuousFilePlayback.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnContinuousFilePlayback.Image = My.Resources.Resources.continious_playback
        Me.btnContinuousFilePlayback.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnContinuousFilePlayback.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnContinuousFilePlayback.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.btnContinuousFilePlayback.Name = "btnContinuousFilePlayback"
        Me.btnContinuousFilePlayback.Size = New System.Drawing.Size(28, 28)
        Me.btnContinuousFilePlayback.Text = "Continuous Playback"
        '
        'btnTakeSnapshot
        '
        Me.btnTakeSnapshot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTakeSnapshot.Image = My.Resources.Resources.Camera
        Me.btnTakeSnapshot.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnTakeSnapshot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTakeSnapshot.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.btnTakeSnapshot.Name = "btnTakeSnapshot"
        Me.btnTakeSnapshot.Size = New System.Drawing.Size(28, 28)
        Me.btnTakeSnapshot.Text = "Take Snapshot"
        '
        'btnFullScr
        '
        Me.btnFullScr.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnFullScr.AutoSize = False
        Me.btnFullScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFullScr.Image = My.Resources.Resources.fullscreen_new
        Me.btnFullScr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFullScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFullScr.Name = "btnFullScr"
        Me.btnFullScr.Size = New System.Drawing.Size(28, 28)
        Me.btnFullScr.Text = "ToolStripButton1"
        Me.btnFullScr.ToolTipText = "Full Screen"
        '
        'btnVol
        '
        Me.btnVol.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnVol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVol.Image = My.Resources.Resources.music_24
        Me.btnVol.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnVol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVol.Name = "btnVol"
        Me.btnVol.Size = New System.Drawing.Size(28, 30)
        Me.btnVol.Text = "ToolStripButton2"
        Me.btnVol.ToolTipText = "Volume"
        Me.btnVol.Visible = False
        '
        'lblPlaybackSpeedText
        '
        Me.lblPlaybackSpeedText.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblPlaybackSpeedText.Name = "lblPlaybackSpeedText"
        Me.lblPlaybackSpeedText.Size = New System.Drawing.Size(81, 30)
        Me.lblPlaybackSpeedText.Text = "Play Speed: 1x"
        '
        'cmnuSeekSettings
        '
        Me.cmnuSeekSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSeekByFrame, Me.cmnuSeekBySeconds})
        Me.cmnuSeekSettings.Name = "cntxtStripRewind"
        Me.cmnuSeekSettings.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cmnuSeekSettings.ShowCheckMargin = True
        Me.cmnuSeekSettings.ShowImageMargin = False
        Me.cmnuSeekSettings.Size = New System.Drawing.Size(166, 48)
        '
        'cmnuSeekByFrame
        '
        Me.cmnuSeekByFrame.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu1Frame, Me.cmnu5Frames, Me.cmnu10Frames, Me.cmnuCustomFrames})
        Me.cmnuSeekByFrame.Name = "cmnuSeekByFrame"
        Me.cmnuSeekByFrame.Size = New System.Drawing.Size(165, 22)
        Me.cmnuSeekByFrame.Text = "Step By Frame"
        '
        'cmnu1Frame
        '
        Me.cmnu1Frame.Name = "cmnu1Frame"
        Me.cmnu1Frame.Size = New System.Drawing.Size(180, 22)
        Me.cmnu1Frame.Text = "1 Frame"
        '
        'cmnu5Frames
        '
        Me.cmnu5Frames.Name = "cmnu5Frames"
        Me.cmnu5Frames.Size = New System.Drawing.Size(180, 22)
        Me.cmnu5Frames.Text = "5 Frames"
        '
        'cmnu10Frames
        '
        Me.cmnu10Frames.Checked = True
        Me.cmnu10Frames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnu10Frames.Name = "cmnu10Frames"
        Me.cmnu10Frames.Size = New System.Drawing.Size(180, 22)
        Me.cmnu10Frames.Text = "10 Frames"
        '
        'cmnuCustomFrames
        '
        Me.cmnuCustomFrames.Name = "cmnuCustomFrames"
        Me.cmnuCustomFrames.Size = New System.Drawing.Size(180, 22)
        Me.cmnuCustomFrames.Text = "Custom [15] Frames"
        '
        'cmnuSeekBySeconds
        '
        Me.cmnuSeekBySeconds.Checked = True
        Me.cmnuSeekBySeconds.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnuSeekBySeconds.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu1Second, Me.cmnu5Seconds, Me.cmnu10Seconds, Me.cmnuCustomSeconds})
        Me.cmnuSeekBySeconds.Name = "cmnuSeekBySeconds"
        Me.cmnuSeekBySeconds.Size = New System.Drawing.Size(165, 22)
        Me.cmnuSeekBySeconds.Text = "Step By Seconds"
        '
        'cmnu1Second
        '
        Me.cmnu1Second.Name = "cmnu1Second"
        Me.cmnu1Second.Size = New System.Drawing.Size(186, 22)
        Me.cmnu1Second.Text = "1 Second"
        '
        'cmnu5Seconds
        '
        Me.cmnu5Seconds.Checked = True
        Me.cmnu5Seconds.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnu5Seconds.Name = "cmnu5Seconds"
        Me.cmnu5Seconds.Size = New System.Drawing.Size(186, 22)
        Me.cmnu5Seconds.Text = "5 Seconds"
        '
        'cmnu10Seconds
        '
        Me.cmnu10Seconds.Name = "cmnu10Seconds"
        Me.cmnu10Seconds.Size = New System.Drawing.Size(186, 22)
        Me.cmnu10Seconds.Text = "10 Seconds"
        '
        'cmnuCustomSeconds
        '
        Me.cmnuCustomSeconds.Name = "cmnuCustomSeconds"
        Me.cmnuCustomSeconds.Size = New System.Drawing.Size(186, 22)
        Me.cmnuCustomSeconds.Text = "Custom [15] Seconds"
        '
        'cntxtStripForward
        '
        Me.cntxtStripForward.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Normal2ToolStripMenuItem, Me.Fast2ToolStripMenuItem, Me.Fast3ToolStripMenuItem, Me.Fast4ToolStripMenuItem})
        Me.cntxtStripForward.Name = "cntxtStripForward"
        Me.cntxtStripForward.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cntxtStripForward.ShowCheckMargin = True
        Me.cntxtStripForward.ShowImageMargin = False
        Me.cntxtStripForward.Size = New System.Drawing.Size(152, 92)
        '
        'Normal2ToolStripMenuItem
        '
        Me.Normal2ToolStripMenuItem.Name = "Normal2ToolStripMenuItem"
        Me.Normal2ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.Normal2ToolStripMenuItem.Text = "Normal Speed"
        '
        'Fast2ToolStripMenuItem
        '
        Me.Fast2ToolStripMenuItem.Checked = True
        Me.Fast2ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Fast2ToolStripMenuItem.Name = "Fast2ToolStripMenuItem"
        Me.Fast2ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.Fast2ToolStripMenuItem.Text = "2x  "
        '
        'Fast3ToolStripMenuItem
        '
        Me.Fast3ToolStripMenuItem.Name = "Fast3ToolStripMenuItem"
        Me.Fast3ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.Fast3ToolStripMenuItem.Text = "3x  "
        '
        'Fast4ToolStripMenuItem
        '
        Me.Fast4ToolStripMenuItem.Name = "Fast4ToolStripMenuItem"
        Me.Fast4ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.Fast4ToolStripMenuItem.Text = "4x  "
        '
        'cntxtStripRewind
        '
        Me.cntxtStripRewind.AutoSize = False
        Me.cntxtStripRewind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalToolStripMenuItem, Me.XSlowToolStripMenuItem, Me.XVerySlowToolStripMenuItem, Me.XSuperSlowToolStripMenuItem})
        Me.cntxtStripRewind.Name = "cntxtStripRewind"
        Me.cntxtStripRewind.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cntxtStripRewind.ShowCheckMargin = True
        Me.cntxtStripRewind.ShowImageMargin = False
        Me.cntxtStripRewind.Size = New System.Drawing.Size(115, 110)
        '
        'NormalToolStripMenuItem
        '
        Me.NormalToolStripMenuItem.AutoSize = False
        Me.NormalToolStripMenuItem.Name = "NormalToolStripMenuItem"
        Me.NormalToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.NormalToolStripMenuItem.Text = "Normal"
        '
        'XSlowToolStripMenuItem
        '
        Me.XSlowToolStripMenuItem.AutoSize = False
        Me.XSlowToolStripMenuItem.Checked = True
        Me.XSlowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.XSlowToolStripMenuItem.Name = "XSlowToolStripMenuItem"
        Me.XSlowToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.XSlowToolStripMenuItem.Text = "-2x  "
        '
        'XVerySlowToolStripMenuItem
        '
        Me.XVerySlowToolStripMenuItem.AutoSize = False
        Me.XVerySlowToolStripMenuItem.Name = "XVerySlowToolStripMenuItem"
        Me.XVerySlowToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.XVerySlowToolStripMenuItem.Text = "-3x "
        '
        'XSuperSlowToolStripMenuItem
        '
        Me.XSuperSlowToolStripMenuItem.AutoSize = False
        Me.XSuperSlowToolStripMenuItem.Name = "XSuperSlowToolStripMenuItem"
        Me.XSuperSlowToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.XSuperSlowToolStripMenuItem.Text = "-4x "
        '
        'pnlButtons
        '
        Me.pnlButtons.AutoSize = True
        Me.pnlButtons.Controls.Add(Me.cboZoom)
        Me.pnlButtons.Controls.Add(Me.toolStrpButtons)
        Me.pnlButtons.Controls.Add(Me.pnlTrkBar)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(0, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(580, 54)
        Me.pnlButtons.TabIndex = 1
        Me.pnlButtons.TabStop = True
        '
        'plnlBottom
        '
        Me.plnlBottom.Controls.Add(Me.pnlTrkBar_buttons)
        Me.plnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.plnlBottom.Location = New System.Drawing.Point(0, 424)
        Me.plnlBottom.Name = "plnlBottom"
        Me.plnlBottom.Size = New System.Drawing.Size(580, 54)
        Me.plnlBottom.TabIndex = 9
        '
        'pnlTrkBar_buttons
        '
        Me.pnlTrkBar_buttons.Controls.Add(Me.pnlButtons)
        Me.pnlTrkBar_buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrkBar_buttons.Location = New System.Drawing.Point(0, 0)
        Me.pnlTrkBar_buttons.Name = "pnlTrkBar_buttons"
        Me.pnlTrkBar_buttons.Size = New System.Drawing.Size(580, 54)
        Me.pnlTrkBar_buttons.TabIndex = 0
        '
        'pnlPlayerBase
        '
        Me.pnlPlayerBase.AutoScroll = True
        Me.pnlPlayerBase.AutoSize = True
        Me.pnlPlayerBase.BackColor = System.Drawing.Color.Black
        Me.pnlPlayerBase.Controls.Add(Me.lblFixpos)
        Me.pnlPlayerBase.Controls.Add(Me.lblScroll)
        Me.pnlPlayerBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPlayerBase.Location = New System.Drawing.Point(0, 14)
        Me.pnlPlayerBase.Name = "pnlPlayerBase"
        Me.pnlPlayerBase.Size = New System.Drawing.Size(580, 410)
        Me.pnlPlayerBase.TabIndex = 19
        '
        'lblFixpos
        '
        Me.lblFixpos.AutoSize = True
        Me.lblFixpos.Location = New System.Drawing.Point(0, 0)
        Me.lblFixpos.Name = "lblFixpos"
        Me.lblFixpos.Size = New System.Drawing.Size(0, 13)
        Me.lblFixpos.TabIndex = 1
        '
        'lblScroll
        '
        Me.lblScroll.AutoSize = True
        Me.lblScroll.Location = New System.Drawing.Point(0, 0)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(39, 13)
        Me.lblScroll.TabIndex = 0
        Me.lblScroll.Text = "Label1"
        '
        'tmrPhotoInterval
        '
        Me.tmrPhotoInterval.Interval = 3000
        '
        'pnlAudio
        '
        Me.pnlAudio.BackColor = System.Drawing.SystemColors.WindowText
        Me.pnlAudio.BackgroundImage = My.Resources.Resources.audio_128
        Me.pnlAudio.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlAudio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAudio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAudio.Location = New System.Drawing.Point(0, 14)
        Me.pnlAudio.Name = "pnlAudio"
        Me.pnlAudio.Size = New System.Drawing.Size(580, 410)
        Me.pnlAudio.TabIndex = 18
        '
        'Player
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlPlayerBase)
        Me.Controls.Add(Me.pnlAudio)
        Me.Controls.Add(Me.pnlFileName)
        Me.Controls.Add(Me.plnlBottom)
        Me.Name = "Player"
        Me.Size = New System.Drawing.Size(580, 478)
        Me.pnlTrkBar.ResumeLayout(False)
        Me.pnlTrkBar.PerformLayout()
        Me.pnlTimeDisplayBase.ResumeLayout(False)
        Me.pnlTimeDispaly.ResumeLayout(False)
        Me.pnlTimeDispaly.PerformLayout()
        Me.pnlFileName.ResumeLayout(False)
        Me.pnlFileName.PerformLayout()
        Me.toolStrpButtons.ResumeLayout(False)
        Me.toolStrpButtons.PerformLayout()
        Me.cmnuSeekSettings.ResumeLayout(False)
        Me.cntxtStripForward.ResumeLayout(False)
        Me.cntxtStripRewind.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.plnlBottom.ResumeLayout(False)
        Me.pnlTrkBar_buttons.ResumeLayout(False)
        Me.pnlTrkBar_buttons.PerformLayout()
        Me.pnlPlayerBase.ResumeLayout(False)
        Me.pnlPlayerBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTrkBar As System.Windows.Forms.Panel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents pnlFileName As System.Windows.Forms.Panel
    Friend WithEvents toolStrpButtons As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPlay_Pause As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents plnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTrkBar_buttons As System.Windows.Forms.Panel
    Friend WithEvents tbrPlayer As Trackbar.VISTA_Track
    Friend WithEvents btnLoadPreviousFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLoadNextFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlAudio As System.Windows.Forms.Panel
    Friend WithEvents pnlPlayerBase As System.Windows.Forms.Panel
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents lblFixpos As System.Windows.Forms.Label
    Friend WithEvents btnTakeSnapshot As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlTimeDisplayBase As System.Windows.Forms.Panel
    Friend WithEvents pnlTimeDispaly As System.Windows.Forms.Panel
    Friend WithEvents lblTotDuration As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents btnVol As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFullScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cntxtStripForward As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cntxtStripRewind As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XSlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XVerySlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XSuperSlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Normal2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Fast2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Fast3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Fast4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrPhotoInterval As System.Windows.Forms.Timer
    Friend WithEvents btnContinuousFilePlayback As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuSeekSettings As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuSeekByFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu1Frame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu5Frames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu10Frames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCustomFrames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSeekBySeconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu1Second As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu5Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu10Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCustomSeconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFastRwd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFastFwd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPlaybackSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnStepSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsBtnStepBackwardByFrame As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnStepForwardByFrame As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblPlaybackSpeedText As System.Windows.Forms.ToolStripLabel
End Class
