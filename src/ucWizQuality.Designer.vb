Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWizQuality
    Inherits ODAPanel

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnSaveExit As System.Windows.Forms.Button
    Friend WithEvents lblParametersAffectedTitle As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents grpTime As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents tbarRes As System.Windows.Forms.TrackBar
    Friend WithEvents ilstSmallMessageType As System.Windows.Forms.ImageList
    Friend WithEvents lblStopUnits As System.Windows.Forms.Label
    Friend WithEvents tbarSens As System.Windows.Forms.TrackBar
    Friend WithEvents lblResDetail As System.Windows.Forms.Label
    Friend WithEvents lblSensDetail As System.Windows.Forms.Label
    Friend WithEvents lblStartUnits As System.Windows.Forms.Label
    Friend WithEvents lblMeasType As System.Windows.Forms.Label
    Friend WithEvents lblHiRes As System.Windows.Forms.Label
    Friend WithEvents lblLowRes As System.Windows.Forms.Label
    Friend WithEvents lblHighSens As System.Windows.Forms.Label
    Friend WithEvents grpMeasType As System.Windows.Forms.GroupBox
    Friend WithEvents lblLowSens As System.Windows.Forms.Label
    Friend WithEvents btnDiscardExit As System.Windows.Forms.Button
    Friend WithEvents lblParametersAffeted As System.Windows.Forms.Label
    Friend WithEvents grpResolution As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents AxNumStart As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents AxNumStop As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents btnNorm As System.Windows.Forms.Button

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucWizQuality))
        Me.ilstSmallMessageType = New System.Windows.Forms.ImageList(Me.components)
        Me.grpMeasType = New System.Windows.Forms.GroupBox()
        Me.AxNumStop = New AxCWUIControlsLib.AxCWNumEdit()
        Me.AxNumStart = New AxCWUIControlsLib.AxCWNumEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStopUnits = New System.Windows.Forms.Label()
        Me.lblStartUnits = New System.Windows.Forms.Label()
        Me.lblParametersAffeted = New System.Windows.Forms.Label()
        Me.lblParametersAffectedTitle = New System.Windows.Forms.Label()
        Me.btnDiscardExit = New System.Windows.Forms.Button()
        Me.btnSaveExit = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.grpResolution = New System.Windows.Forms.GroupBox()
        Me.lblHiRes = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblResDetail = New System.Windows.Forms.Label()
        Me.lblLowRes = New System.Windows.Forms.Label()
        Me.tbarRes = New System.Windows.Forms.TrackBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblSensDetail = New System.Windows.Forms.Label()
        Me.lblHighSens = New System.Windows.Forms.Label()
        Me.lblLowSens = New System.Windows.Forms.Label()
        Me.tbarSens = New System.Windows.Forms.TrackBar()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.grpTime = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblMeasType = New System.Windows.Forms.Label()
        Me.btnNorm = New System.Windows.Forms.Button()
        Me.grpMeasType.SuspendLayout()
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResolution.SuspendLayout()
        CType(Me.tbarRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbarSens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTime.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilstSmallMessageType
        '
        Me.ilstSmallMessageType.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSmallMessageType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSmallMessageType.TransparentColor = System.Drawing.Color.Transparent
        '
        'grpMeasType
        '
        Me.grpMeasType.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxNumStop, Me.AxNumStart, Me.Label1, Me.Label2, Me.lblStopUnits, Me.lblStartUnits, Me.lblParametersAffeted, Me.lblParametersAffectedTitle})
        Me.grpMeasType.Location = New System.Drawing.Point(16, 40)
        Me.grpMeasType.Name = "grpMeasType"
        Me.grpMeasType.Size = New System.Drawing.Size(232, 104)
        Me.grpMeasType.TabIndex = 1
        Me.grpMeasType.TabStop = False
        Me.grpMeasType.Text = "Measurement Range"
        '
        'AxNumStop
        '
        Me.AxNumStop.ContainingControl = Me
        Me.AxNumStop.Location = New System.Drawing.Point(64, 56)
        Me.AxNumStop.Name = "AxNumStop"
        Me.AxNumStop.OcxState = CType(resources.GetObject("AxNumStop.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStop.Size = New System.Drawing.Size(64, 24)
        Me.AxNumStop.TabIndex = 1
        Me.AxNumStop.Tag = 10
        '
        'AxNumStart
        '
        Me.AxNumStart.ContainingControl = Me
        Me.AxNumStart.Location = New System.Drawing.Point(64, 24)
        Me.AxNumStart.Name = "AxNumStart"
        Me.AxNumStart.OcxState = CType(resources.GetObject("AxNumStart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStart.Size = New System.Drawing.Size(64, 24)
        Me.AxNumStart.TabIndex = 0
        Me.AxNumStart.Tag = 10
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Start:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Stop:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStopUnits
        '
        Me.lblStopUnits.Location = New System.Drawing.Point(136, 64)
        Me.lblStopUnits.Name = "lblStopUnits"
        Me.lblStopUnits.Size = New System.Drawing.Size(32, 16)
        Me.lblStopUnits.TabIndex = 17
        Me.lblStopUnits.Text = "nm"
        '
        'lblStartUnits
        '
        Me.lblStartUnits.Location = New System.Drawing.Point(136, 32)
        Me.lblStartUnits.Name = "lblStartUnits"
        Me.lblStartUnits.Size = New System.Drawing.Size(32, 16)
        Me.lblStartUnits.TabIndex = 16
        Me.lblStartUnits.Text = "nm"
        '
        'lblParametersAffeted
        '
        Me.lblParametersAffeted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblParametersAffeted.Location = New System.Drawing.Point(176, 32)
        Me.lblParametersAffeted.Name = "lblParametersAffeted"
        Me.lblParametersAffeted.Size = New System.Drawing.Size(96, 56)
        Me.lblParametersAffeted.TabIndex = 10
        Me.lblParametersAffeted.Text = "Meas Range                  Start: 1510 nm                Stop 1640 nm"
        Me.lblParametersAffeted.Visible = False
        '
        'lblParametersAffectedTitle
        '
        Me.lblParametersAffectedTitle.Location = New System.Drawing.Point(176, 16)
        Me.lblParametersAffectedTitle.Name = "lblParametersAffectedTitle"
        Me.lblParametersAffectedTitle.Size = New System.Drawing.Size(96, 16)
        Me.lblParametersAffectedTitle.TabIndex = 9
        Me.lblParametersAffectedTitle.Text = "Affected Parameters:"
        Me.lblParametersAffectedTitle.Visible = False
        '
        'btnDiscardExit
        '
        Me.btnDiscardExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDiscardExit.Location = New System.Drawing.Point(504, 376)
        Me.btnDiscardExit.Name = "btnDiscardExit"
        Me.btnDiscardExit.Size = New System.Drawing.Size(120, 32)
        Me.btnDiscardExit.TabIndex = 8
        Me.btnDiscardExit.Text = "&Cancel"
        '
        'btnSaveExit
        '
        Me.btnSaveExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveExit.Location = New System.Drawing.Point(376, 376)
        Me.btnSaveExit.Name = "btnSaveExit"
        Me.btnSaveExit.Size = New System.Drawing.Size(120, 32)
        Me.btnSaveExit.TabIndex = 7
        Me.btnSaveExit.Text = "Save && E&xit"
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Location = New System.Drawing.Point(120, 376)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(120, 32)
        Me.btnPrevious.TabIndex = 5
        Me.btnPrevious.Text = "< &Previous"
        '
        'grpResolution
        '
        Me.grpResolution.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpResolution.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblHiRes, Me.Label4, Me.lblResDetail, Me.lblLowRes, Me.tbarRes})
        Me.grpResolution.Location = New System.Drawing.Point(16, 152)
        Me.grpResolution.Name = "grpResolution"
        Me.grpResolution.Size = New System.Drawing.Size(608, 88)
        Me.grpResolution.TabIndex = 3
        Me.grpResolution.TabStop = False
        Me.grpResolution.Text = "Resolution"
        '
        'lblHiRes
        '
        Me.lblHiRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHiRes.Location = New System.Drawing.Point(352, 16)
        Me.lblHiRes.Name = "lblHiRes"
        Me.lblHiRes.Size = New System.Drawing.Size(48, 16)
        Me.lblHiRes.TabIndex = 13
        Me.lblHiRes.Text = "High"
        Me.lblHiRes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(456, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Affected Parameters:"
        '
        'lblResDetail
        '
        Me.lblResDetail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblResDetail.Location = New System.Drawing.Point(456, 24)
        Me.lblResDetail.Name = "lblResDetail"
        Me.lblResDetail.Size = New System.Drawing.Size(144, 56)
        Me.lblResDetail.TabIndex = 12
        Me.lblResDetail.Text = "Trace Points: 1601      Increment: 20.0000 nm       RFMod Freq: 2GHz"
        '
        'lblLowRes
        '
        Me.lblLowRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLowRes.Location = New System.Drawing.Point(24, 16)
        Me.lblLowRes.Name = "lblLowRes"
        Me.lblLowRes.Size = New System.Drawing.Size(32, 16)
        Me.lblLowRes.TabIndex = 1
        Me.lblLowRes.Text = "Low"
        Me.lblLowRes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbarRes
        '
        Me.tbarRes.LargeChange = 1
        Me.tbarRes.Location = New System.Drawing.Point(32, 32)
        Me.tbarRes.Maximum = 4
        Me.tbarRes.Name = "tbarRes"
        Me.tbarRes.Size = New System.Drawing.Size(352, 45)
        Me.tbarRes.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label9, Me.lblSensDetail, Me.lblHighSens, Me.lblLowSens, Me.tbarSens})
        Me.GroupBox1.Location = New System.Drawing.Point(16, 248)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(608, 88)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sensitivity"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(456, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Affected Parameters:"
        '
        'lblSensDetail
        '
        Me.lblSensDetail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSensDetail.Location = New System.Drawing.Point(456, 24)
        Me.lblSensDetail.Name = "lblSensDetail"
        Me.lblSensDetail.Size = New System.Drawing.Size(144, 56)
        Me.lblSensDetail.TabIndex = 17
        Me.lblSensDetail.Text = "IF Bandwidth: 300 Hz    Samples/Wavelength: 201"
        '
        'lblHighSens
        '
        Me.lblHighSens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHighSens.Location = New System.Drawing.Point(352, 16)
        Me.lblHighSens.Name = "lblHighSens"
        Me.lblHighSens.Size = New System.Drawing.Size(48, 16)
        Me.lblHighSens.TabIndex = 15
        Me.lblHighSens.Text = "High"
        Me.lblHighSens.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLowSens
        '
        Me.lblLowSens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLowSens.Location = New System.Drawing.Point(24, 16)
        Me.lblLowSens.Name = "lblLowSens"
        Me.lblLowSens.Size = New System.Drawing.Size(32, 16)
        Me.lblLowSens.TabIndex = 14
        Me.lblLowSens.Text = "Low"
        Me.lblLowSens.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbarSens
        '
        Me.tbarSens.LargeChange = 1
        Me.tbarSens.Location = New System.Drawing.Point(32, 32)
        Me.tbarSens.Maximum = 4
        Me.tbarSens.Name = "tbarSens"
        Me.tbarSens.Size = New System.Drawing.Size(352, 45)
        Me.tbarSens.TabIndex = 0
        '
        'lblTime
        '
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblTime.Location = New System.Drawing.Point(16, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(344, 24)
        Me.lblTime.TabIndex = 14
        Me.lblTime.Text = "00:00:00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpTime
        '
        Me.grpTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTime.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTime})
        Me.grpTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTime.Location = New System.Drawing.Point(256, 40)
        Me.grpTime.Name = "grpTime"
        Me.grpTime.Size = New System.Drawing.Size(368, 48)
        Me.grpTime.TabIndex = 0
        Me.grpTime.TabStop = False
        Me.grpTime.Text = "Estimated Measurement Time"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMeasType})
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(256, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 48)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Measurement Type"
        '
        'lblMeasType
        '
        Me.lblMeasType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeasType.Location = New System.Drawing.Point(8, 16)
        Me.lblMeasType.Name = "lblMeasType"
        Me.lblMeasType.Size = New System.Drawing.Size(352, 24)
        Me.lblMeasType.TabIndex = 14
        Me.lblMeasType.Text = "Measurement Type Label"
        Me.lblMeasType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNorm
        '
        Me.btnNorm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNorm.Location = New System.Drawing.Point(248, 376)
        Me.btnNorm.Name = "btnNorm"
        Me.btnNorm.Size = New System.Drawing.Size(120, 32)
        Me.btnNorm.TabIndex = 6
        Me.btnNorm.Text = "Save && &Normalize"
        '
        'ucWizQuality
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnNorm, Me.GroupBox2, Me.GroupBox1, Me.grpResolution, Me.btnPrevious, Me.btnSaveExit, Me.btnDiscardExit, Me.grpMeasType, Me.grpTime})
        Me.Name = "ucWizQuality"
        Me.Size = New System.Drawing.Size(632, 416)
        Me.grpMeasType.ResumeLayout(False)
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResolution.ResumeLayout(False)
        CType(Me.tbarRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.tbarSens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTime.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
