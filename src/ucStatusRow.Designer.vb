<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ucStatusRow
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucStatusRow))
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.mnuStatusArea = New System.Windows.Forms.ContextMenu
        Me.itmStatusView = New System.Windows.Forms.MenuItem
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.AxCWSlide1 = New AxCWUIControlsLib.AxCWSlide
        Me.txtTimeRemaining = New System.Windows.Forms.TextBox
        Me.picNorm = New System.Windows.Forms.PictureBox
        Me.mnuNorm = New System.Windows.Forms.ContextMenu
        Me.itmNormNow = New System.Windows.Forms.MenuItem
        Me.itmNormInfo = New System.Windows.Forms.MenuItem
        Me.itmNormRecall = New System.Windows.Forms.MenuItem
        Me.itmNormRevert = New System.Windows.Forms.MenuItem
        Me.mnuMeas = New System.Windows.Forms.ContextMenu
        Me.itmMeasInfo = New System.Windows.Forms.MenuItem
        Me.picLambdaZero = New System.Windows.Forms.PictureBox
        Me.mnuLambdaZero = New System.Windows.Forms.ContextMenu
        Me.itmLambdaZeroNow = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picLaserStatus = New System.Windows.Forms.PictureBox
        Me.mnuLaserStatus = New System.Windows.Forms.ContextMenu
        Me.itmLaserOn = New System.Windows.Forms.MenuItem
        Me.itmLaserOff = New System.Windows.Forms.MenuItem
        Me.picThermalControl = New System.Windows.Forms.PictureBox
        Me.mnuThermalControl = New System.Windows.Forms.ContextMenu
        Me.itmNewSetPoint = New System.Windows.Forms.MenuItem
        Me.pnlIconsRight = New System.Windows.Forms.Panel
        Me.picRPGMode = New System.Windows.Forms.PictureBox
        Me.mnuRPGMode = New System.Windows.Forms.ContextMenu
        Me.itmFine = New System.Windows.Forms.MenuItem
        Me.itmCoarse = New System.Windows.Forms.MenuItem
        Me.lblIconSeparator1 = New System.Windows.Forms.Label
        Me.ilstLaserIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerProgressBar = New System.Windows.Forms.Timer(Me.components)
        Me.ilstThermalControlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerBlinkRate = New System.Windows.Forms.Timer(Me.components)
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.ilstNormIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ilstRPGMode = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.ilstLaserSettling = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlProgress.SuspendLayout()
        CType(Me.AxCWSlide1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIconsRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwStatus
        '
        Me.lvwStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwStatus.ContextMenu = Me.mnuStatusArea
        Me.lvwStatus.Location = New System.Drawing.Point(200, 8)
        Me.lvwStatus.Name = "lvwStatus"
        Me.lvwStatus.Size = New System.Drawing.Size(288, 24)
        Me.lvwStatus.TabIndex = 0
        '
        'mnuStatusArea
        '
        Me.mnuStatusArea.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmStatusView})
        '
        'itmStatusView
        '
        Me.itmStatusView.Index = 0
        Me.itmStatusView.Text = "&View Status Log"
        '
        'pnlProgress
        '
        Me.pnlProgress.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWSlide1, Me.txtTimeRemaining})
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(200, 30)
        Me.pnlProgress.TabIndex = 1
        '
        'AxCWSlide1
        '
        Me.AxCWSlide1.ContainingControl = Me
        Me.AxCWSlide1.Location = New System.Drawing.Point(8, 0)
        Me.AxCWSlide1.Name = "AxCWSlide1"
        Me.AxCWSlide1.OcxState = CType(resources.GetObject("AxCWSlide1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWSlide1.Size = New System.Drawing.Size(184, 27)
        Me.AxCWSlide1.TabIndex = 3
        '
        'txtTimeRemaining
        '
        Me.txtTimeRemaining.BackColor = System.Drawing.SystemColors.Control
        Me.txtTimeRemaining.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTimeRemaining.Location = New System.Drawing.Point(8, 8)
        Me.txtTimeRemaining.Name = "txtTimeRemaining"
        Me.txtTimeRemaining.Size = New System.Drawing.Size(40, 13)
        Me.txtTimeRemaining.TabIndex = 1
        Me.txtTimeRemaining.Text = ""
        Me.txtTimeRemaining.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTimeRemaining.Visible = False
        '
        'picNorm
        '
        Me.picNorm.Image = CType(resources.GetObject("picNorm.Image"), System.Drawing.Bitmap)
        Me.picNorm.Location = New System.Drawing.Point(4, 2)
        Me.picNorm.Name = "picNorm"
        Me.picNorm.Size = New System.Drawing.Size(26, 26)
        Me.picNorm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNorm.TabIndex = 3
        Me.picNorm.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picNorm, "Normalization")
        '
        'mnuNorm
        '
        Me.mnuNorm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmNormNow, Me.itmNormInfo, Me.itmNormRecall, Me.itmNormRevert})
        '
        'itmNormNow
        '
        Me.itmNormNow.Index = 0
        Me.itmNormNow.Text = "&Normalize"
        '
        'itmNormInfo
        '
        Me.itmNormInfo.Index = 1
        Me.itmNormInfo.Text = "Normalization &Info..."
        '
        'itmNormRecall
        '
        Me.itmNormRecall.Index = 2
        Me.itmNormRecall.Text = "&Recall Normalization..."
        '
        'itmNormRevert
        '
        Me.itmNormRevert.Index = 3
        Me.itmNormRevert.Text = "Restore Settings From Last Normalization"
        '
        'mnuMeas
        '
        Me.mnuMeas.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmMeasInfo})
        '
        'itmMeasInfo
        '
        Me.itmMeasInfo.Index = 0
        Me.itmMeasInfo.Text = "Measurement &Info..."
        '
        'picLambdaZero
        '
        Me.picLambdaZero.ContextMenu = Me.mnuLambdaZero
        Me.picLambdaZero.Image = CType(resources.GetObject("picLambdaZero.Image"), System.Drawing.Bitmap)
        Me.picLambdaZero.Location = New System.Drawing.Point(28, 2)
        Me.picLambdaZero.Name = "picLambdaZero"
        Me.picLambdaZero.Size = New System.Drawing.Size(26, 26)
        Me.picLambdaZero.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLambdaZero.TabIndex = 5
        Me.picLambdaZero.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLambdaZero, "Tunable Laser Source (TLS) Settling Status")
        '
        'mnuLambdaZero
        '
        Me.mnuLambdaZero.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmLambdaZeroNow})
        '
        'itmLambdaZeroNow
        '
        Me.itmLambdaZeroNow.Index = 0
        Me.itmLambdaZeroNow.Text = "Settle TLS Now"
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'picLaserStatus
        '
        Me.picLaserStatus.ContextMenu = Me.mnuLaserStatus
        Me.picLaserStatus.Image = CType(resources.GetObject("picLaserStatus.Image"), System.Drawing.Bitmap)
        Me.picLaserStatus.Location = New System.Drawing.Point(106, 2)
        Me.picLaserStatus.Name = "picLaserStatus"
        Me.picLaserStatus.Size = New System.Drawing.Size(26, 26)
        Me.picLaserStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLaserStatus.TabIndex = 7
        Me.picLaserStatus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLaserStatus, "Laser status indicator")
        '
        'mnuLaserStatus
        '
        Me.mnuLaserStatus.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmLaserOn, Me.itmLaserOff})
        '
        'itmLaserOn
        '
        Me.itmLaserOn.Index = 0
        Me.itmLaserOn.RadioCheck = True
        Me.itmLaserOn.Text = "Laser O&n"
        '
        'itmLaserOff
        '
        Me.itmLaserOff.Index = 1
        Me.itmLaserOff.RadioCheck = True
        Me.itmLaserOff.Text = "Laser O&ff"
        '
        'picThermalControl
        '
        Me.picThermalControl.ContextMenu = Me.mnuThermalControl
        Me.picThermalControl.Image = CType(resources.GetObject("picThermalControl.Image"), System.Drawing.Bitmap)
        Me.picThermalControl.Location = New System.Drawing.Point(52, 2)
        Me.picThermalControl.Name = "picThermalControl"
        Me.picThermalControl.Size = New System.Drawing.Size(26, 26)
        Me.picThermalControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picThermalControl.TabIndex = 8
        Me.picThermalControl.TabStop = False
        '
        'mnuThermalControl
        '
        Me.mnuThermalControl.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmNewSetPoint})
        '
        'itmNewSetPoint
        '
        Me.itmNewSetPoint.Index = 0
        Me.itmNewSetPoint.Text = "&New Set Point"
        '
        'pnlIconsRight
        '
        Me.pnlIconsRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlIconsRight.Controls.AddRange(New System.Windows.Forms.Control() {Me.picRPGMode, Me.lblIconSeparator1, Me.picThermalControl, Me.picLaserStatus, Me.picLambdaZero, Me.picNorm})
        Me.pnlIconsRight.Location = New System.Drawing.Point(496, 0)
        Me.pnlIconsRight.Name = "pnlIconsRight"
        Me.pnlIconsRight.Size = New System.Drawing.Size(136, 32)
        Me.pnlIconsRight.TabIndex = 9
        '
        'picRPGMode
        '
        Me.picRPGMode.ContextMenu = Me.mnuRPGMode
        Me.picRPGMode.Image = CType(resources.GetObject("picRPGMode.Image"), System.Drawing.Bitmap)
        Me.picRPGMode.Location = New System.Drawing.Point(82, 2)
        Me.picRPGMode.Name = "picRPGMode"
        Me.picRPGMode.Size = New System.Drawing.Size(26, 26)
        Me.picRPGMode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRPGMode.TabIndex = 11
        Me.picRPGMode.TabStop = False
        '
        'mnuRPGMode
        '
        Me.mnuRPGMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmFine, Me.itmCoarse})
        '
        'itmFine
        '
        Me.itmFine.Checked = True
        Me.itmFine.Index = 0
        Me.itmFine.RadioCheck = True
        Me.itmFine.Text = "Enable &Fine Tuning of Knob"
        '
        'itmCoarse
        '
        Me.itmCoarse.Index = 1
        Me.itmCoarse.RadioCheck = True
        Me.itmCoarse.Text = "Enable &Coarse Tuning of Knob"
        '
        'lblIconSeparator1
        '
        Me.lblIconSeparator1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIconSeparator1.Location = New System.Drawing.Point(80, 5)
        Me.lblIconSeparator1.Name = "lblIconSeparator1"
        Me.lblIconSeparator1.Size = New System.Drawing.Size(2, 22)
        Me.lblIconSeparator1.TabIndex = 10
        '
        'ilstLaserIcons
        '
        Me.ilstLaserIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ilstLaserIcons.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilstLaserIcons.ImageStream = CType(resources.GetObject("ilstLaserIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstLaserIcons.TransparentColor = System.Drawing.Color.Lime
        '
        'ilstThermalControlIcons
        '
        Me.ilstThermalControlIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ilstThermalControlIcons.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilstThermalControlIcons.ImageStream = CType(resources.GetObject("ilstThermalControlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstThermalControlIcons.TransparentColor = System.Drawing.Color.Cyan
        '
        'TimerBlinkRate
        '
        Me.TimerBlinkRate.Interval = 200
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = -1
        Me.MenuItem4.Text = "Settle TLS Now"
        '
        'ilstNormIcons
        '
        Me.ilstNormIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ilstNormIcons.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilstNormIcons.ImageStream = CType(resources.GetObject("ilstNormIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstNormIcons.TransparentColor = System.Drawing.Color.Cyan
        '
        'ilstRPGMode
        '
        Me.ilstRPGMode.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ilstRPGMode.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilstRPGMode.ImageStream = CType(resources.GetObject("ilstRPGMode.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstRPGMode.TransparentColor = System.Drawing.Color.Lime
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = -1
        Me.MenuItem1.Text = ""
        '
        'ilstLaserSettling
        '
        Me.ilstLaserSettling.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ilstLaserSettling.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilstLaserSettling.ImageStream = CType(resources.GetObject("ilstLaserSettling.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstLaserSettling.TransparentColor = System.Drawing.Color.Cyan
        '
        'ucStatusRow
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvwStatus, Me.pnlProgress, Me.pnlIconsRight})
        Me.Name = "ucStatusRow"
        Me.Size = New System.Drawing.Size(635, 36)
        Me.pnlProgress.ResumeLayout(False)
        CType(Me.AxCWSlide1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIconsRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents itmNewSetPoint As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents lvwStatus As System.Windows.Forms.ListView
    Friend WithEvents txtTimeRemaining As System.Windows.Forms.TextBox
    Friend WithEvents picNorm As System.Windows.Forms.PictureBox
    Friend WithEvents ilstLaserSettling As System.Windows.Forms.ImageList
    Friend WithEvents picLambdaZero As System.Windows.Forms.PictureBox
    Friend WithEvents mnuNorm As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuMeas As System.Windows.Forms.ContextMenu
    Friend WithEvents itmLaserOff As System.Windows.Forms.MenuItem
    Friend WithEvents itmNormNow As System.Windows.Forms.MenuItem
    Friend WithEvents itmNormInfo As System.Windows.Forms.MenuItem
    Friend WithEvents itmNormRecall As System.Windows.Forms.MenuItem
    Friend WithEvents itmNormRevert As System.Windows.Forms.MenuItem
    Friend WithEvents itmLaserOn As System.Windows.Forms.MenuItem
    Friend WithEvents itmMeasInfo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStatusArea As System.Windows.Forms.ContextMenu
    Friend WithEvents itmStatusView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLaserStatus As System.Windows.Forms.ContextMenu
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents pnlIconsRight As System.Windows.Forms.Panel
    Friend WithEvents ilstLaserIcons As System.Windows.Forms.ImageList
    Friend WithEvents picLaserStatus As System.Windows.Forms.PictureBox
    Friend WithEvents TimerProgressBar As System.Windows.Forms.Timer
    Friend WithEvents AxCWSlide1 As AxCWUIControlsLib.AxCWSlide
    Friend WithEvents picThermalControl As System.Windows.Forms.PictureBox
    Friend WithEvents mnuThermalControl As System.Windows.Forms.ContextMenu
    Friend WithEvents itmCoarse As System.Windows.Forms.MenuItem
    Friend WithEvents ilstThermalControlIcons As System.Windows.Forms.ImageList
    Friend WithEvents mnuLambdaZero As System.Windows.Forms.ContextMenu
    Friend WithEvents itmFine As System.Windows.Forms.MenuItem
    Friend WithEvents itmLambdaZeroNow As System.Windows.Forms.MenuItem
    Friend WithEvents TimerBlinkRate As System.Windows.Forms.Timer
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRPGMode As System.Windows.Forms.ContextMenu
    Friend WithEvents lblIconSeparator1 As System.Windows.Forms.Label
    Friend WithEvents ilstNormIcons As System.Windows.Forms.ImageList
    Friend WithEvents ilstRPGMode As System.Windows.Forms.ImageList
    Friend WithEvents picRPGMode As System.Windows.Forms.PictureBox
End Class
