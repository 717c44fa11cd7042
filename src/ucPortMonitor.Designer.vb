Partial Class ucPortMonitor
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    Friend WithEvents AxCWGraphGD1 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents AxCWGraphGD2 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents AxCWGraphPower2 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents AxCWGraphPower1 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents pnlRightTop As System.Windows.Forms.Panel
    Friend WithEvents lblPower As System.Windows.Forms.Label
    Friend WithEvents AxNumPeriod As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents AxNumPowerScale As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents pnlRightBottom As System.Windows.Forms.Panel
    Friend WithEvents AxNumGDScale As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblSettingsInfo As System.Windows.Forms.Label
    Friend WithEvents lblGD As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpXAxis As System.Windows.Forms.GroupBox
    Friend WithEvents pnlLeftBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftTop As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucPortMonitor))
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.AxCWGraphGD2 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlLeftBottom = New System.Windows.Forms.Panel
        Me.AxCWGraphGD1 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlLeftTop = New System.Windows.Forms.Panel
        Me.AxCWGraphPower1 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlRightBottom = New System.Windows.Forms.Panel
        Me.pnlRightTop = New System.Windows.Forms.Panel
        Me.AxCWGraphPower2 = New AxCWUIControlsLib.AxCWGraph
        Me.lblPower = New System.Windows.Forms.Label
        Me.lblGD = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.AxNumPowerScale = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumGDScale = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.AxNumPeriod = New AxCWUIControlsLib.AxCWNumEdit
        Me.lblSettingsInfo = New System.Windows.Forms.Label
        Me.grpXAxis = New System.Windows.Forms.GroupBox
        CType(Me.AxCWGraphGD2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.pnlLeftBottom.SuspendLayout()
        CType(Me.AxCWGraphGD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeftTop.SuspendLayout()
        CType(Me.AxCWGraphPower1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBody.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlRightBottom.SuspendLayout()
        Me.pnlRightTop.SuspendLayout()
        CType(Me.AxCWGraphPower2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.AxNumPowerScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumGDScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpXAxis.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(544, 384)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 32)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Tag = "radLenSpecify,chkPortEnabled,btnOk,btnOk"
        Me.BtnCancel.Text = "&Close"
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(456, 384)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(80, 32)
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "Clea&r Plots"
        '
        'AxCWGraphGD2
        '
        Me.AxCWGraphGD2.ContainingControl = Me
        Me.AxCWGraphGD2.Location = New System.Drawing.Point(20, 16)
        Me.AxCWGraphGD2.Name = "AxCWGraphGD2"
        Me.AxCWGraphGD2.OcxState = CType(resources.GetObject("AxCWGraphGD2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphGD2.Size = New System.Drawing.Size(120, 92)
        Me.AxCWGraphGD2.TabIndex = 7
        Me.AxCWGraphGD2.TabStop = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlLeftBottom, Me.pnlLeftTop})
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(164, 288)
        Me.pnlLeft.TabIndex = 8
        '
        'pnlLeftBottom
        '
        Me.pnlLeftBottom.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphGD1})
        Me.pnlLeftBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLeftBottom.Location = New System.Drawing.Point(0, 164)
        Me.pnlLeftBottom.Name = "pnlLeftBottom"
        Me.pnlLeftBottom.Size = New System.Drawing.Size(164, 124)
        Me.pnlLeftBottom.TabIndex = 1
        '
        'AxCWGraphGD1
        '
        Me.AxCWGraphGD1.ContainingControl = Me
        Me.AxCWGraphGD1.Location = New System.Drawing.Point(26, 12)
        Me.AxCWGraphGD1.Name = "AxCWGraphGD1"
        Me.AxCWGraphGD1.OcxState = CType(resources.GetObject("AxCWGraphGD1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphGD1.Size = New System.Drawing.Size(112, 100)
        Me.AxCWGraphGD1.TabIndex = 6
        Me.AxCWGraphGD1.TabStop = False
        '
        'pnlLeftTop
        '
        Me.pnlLeftTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphPower1})
        Me.pnlLeftTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeftTop.Name = "pnlLeftTop"
        Me.pnlLeftTop.Size = New System.Drawing.Size(164, 148)
        Me.pnlLeftTop.TabIndex = 0
        '
        'AxCWGraphPower1
        '
        Me.AxCWGraphPower1.ContainingControl = Me
        Me.AxCWGraphPower1.Location = New System.Drawing.Point(26, 24)
        Me.AxCWGraphPower1.Name = "AxCWGraphPower1"
        Me.AxCWGraphPower1.OcxState = CType(resources.GetObject("AxCWGraphPower1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphPower1.Size = New System.Drawing.Size(112, 100)
        Me.AxCWGraphPower1.TabIndex = 5
        Me.AxCWGraphPower1.TabStop = False
        '
        'pnlBody
        '
        Me.pnlBody.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRight, Me.pnlLeft})
        Me.pnlBody.Location = New System.Drawing.Point(4, 36)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(340, 288)
        Me.pnlBody.TabIndex = 9
        '
        'pnlRight
        '
        Me.pnlRight.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRightBottom, Me.pnlRightTop})
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(180, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(160, 288)
        Me.pnlRight.TabIndex = 9
        '
        'pnlRightBottom
        '
        Me.pnlRightBottom.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphGD2})
        Me.pnlRightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRightBottom.Location = New System.Drawing.Point(0, 164)
        Me.pnlRightBottom.Name = "pnlRightBottom"
        Me.pnlRightBottom.Size = New System.Drawing.Size(160, 124)
        Me.pnlRightBottom.TabIndex = 3
        '
        'pnlRightTop
        '
        Me.pnlRightTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphPower2})
        Me.pnlRightTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRightTop.Name = "pnlRightTop"
        Me.pnlRightTop.Size = New System.Drawing.Size(160, 148)
        Me.pnlRightTop.TabIndex = 2
        '
        'AxCWGraphPower2
        '
        Me.AxCWGraphPower2.ContainingControl = Me
        Me.AxCWGraphPower2.Location = New System.Drawing.Point(20, 24)
        Me.AxCWGraphPower2.Name = "AxCWGraphPower2"
        Me.AxCWGraphPower2.OcxState = CType(resources.GetObject("AxCWGraphPower2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphPower2.Size = New System.Drawing.Size(120, 100)
        Me.AxCWGraphPower2.TabIndex = 7
        Me.AxCWGraphPower2.TabStop = False
        '
        'lblPower
        '
        Me.lblPower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPower.Location = New System.Drawing.Point(12, 16)
        Me.lblPower.Name = "lblPower"
        Me.lblPower.Size = New System.Drawing.Size(84, 20)
        Me.lblPower.TabIndex = 12
        Me.lblPower.Text = "Gain/Loss (dB)"
        '
        'lblGD
        '
        Me.lblGD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGD.Location = New System.Drawing.Point(100, 16)
        Me.lblGD.Name = "lblGD"
        Me.lblGD.Size = New System.Drawing.Size(44, 20)
        Me.lblGD.TabIndex = 13
        Me.lblGD.Text = "GD (ps)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxNumPowerScale, Me.AxNumGDScale, Me.lblGD, Me.lblPower})
        Me.GroupBox1.Location = New System.Drawing.Point(272, 360)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 64)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Y-Axis Units Per Division"
        '
        'AxNumPowerScale
        '
        Me.AxNumPowerScale.ContainingControl = Me
        Me.AxNumPowerScale.Location = New System.Drawing.Point(12, 32)
        Me.AxNumPowerScale.Name = "AxNumPowerScale"
        Me.AxNumPowerScale.OcxState = CType(resources.GetObject("AxNumPowerScale.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumPowerScale.Size = New System.Drawing.Size(64, 24)
        Me.AxNumPowerScale.TabIndex = 0
        '
        'AxNumGDScale
        '
        Me.AxNumGDScale.ContainingControl = Me
        Me.AxNumGDScale.Location = New System.Drawing.Point(100, 32)
        Me.AxNumGDScale.Name = "AxNumGDScale"
        Me.AxNumGDScale.OcxState = CType(resources.GetObject("AxNumGDScale.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumGDScale.Size = New System.Drawing.Size(64, 24)
        Me.AxNumGDScale.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Span (min)"
        '
        'AxNumPeriod
        '
        Me.AxNumPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AxNumPeriod.ContainingControl = Me
        Me.AxNumPeriod.Location = New System.Drawing.Point(8, 32)
        Me.AxNumPeriod.Name = "AxNumPeriod"
        Me.AxNumPeriod.OcxState = CType(resources.GetObject("AxNumPeriod.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumPeriod.Size = New System.Drawing.Size(64, 24)
        Me.AxNumPeriod.TabIndex = 1
        '
        'lblSettingsInfo
        '
        Me.lblSettingsInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSettingsInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSettingsInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSettingsInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSettingsInfo.Location = New System.Drawing.Point(8, 368)
        Me.lblSettingsInfo.Name = "lblSettingsInfo"
        Me.lblSettingsInfo.Size = New System.Drawing.Size(160, 56)
        Me.lblSettingsInfo.TabIndex = 21
        Me.lblSettingsInfo.Text = "IF Bandwidth: 30 Hz Mod Freq:         2 GHz"
        '
        'grpXAxis
        '
        Me.grpXAxis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpXAxis.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxNumPeriod, Me.Label1})
        Me.grpXAxis.Location = New System.Drawing.Point(176, 360)
        Me.grpXAxis.Name = "grpXAxis"
        Me.grpXAxis.Size = New System.Drawing.Size(88, 64)
        Me.grpXAxis.TabIndex = 0
        Me.grpXAxis.TabStop = False
        Me.grpXAxis.Text = "X-Axis"
        '
        'ucPortMonitor
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpXAxis, Me.lblSettingsInfo, Me.GroupBox1, Me.pnlBody, Me.btnReset, Me.BtnCancel})
        Me.Name = "ucPortMonitor"
        Me.Size = New System.Drawing.Size(624, 436)
        CType(Me.AxCWGraphGD2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeftBottom.ResumeLayout(False)
        CType(Me.AxCWGraphGD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeftTop.ResumeLayout(False)
        CType(Me.AxCWGraphPower1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBody.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlRightBottom.ResumeLayout(False)
        Me.pnlRightTop.ResumeLayout(False)
        CType(Me.AxCWGraphPower2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.AxNumPowerScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumGDScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpXAxis.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
