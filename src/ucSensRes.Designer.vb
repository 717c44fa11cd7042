Partial Class ucSensRes
    Inherits ODAPanel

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucSensRes))
        Me.grpSensitivity = New System.Windows.Forms.GroupBox
        Me.chkDDR = New System.Windows.Forms.CheckBox
        Me.lblSamplePerPoint = New System.Windows.Forms.Label
        Me.lblIFBW = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbIFBandwidth = New System.Windows.Forms.ComboBox
        Me.axNumSamplesPerPointSweptModeAlwaysOne = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumSamplesPerPointSteppedMode = New AxCWUIControlsLib.AxCWNumEdit
        Me.grpResolution = New System.Windows.Forms.GroupBox
        Me.lblModFreqAutoMask = New System.Windows.Forms.Label
        Me.chkAutoMod = New System.Windows.Forms.CheckBox
        Me.axNumRFModFreq = New AxCWUIControlsLib.AxCWNumEdit
        Me.cmbTracePointsSweptMode = New System.Windows.Forms.ComboBox
        Me.axNumIncrementSweptMode = New AxCWUIControlsLib.AxCWNumEdit
        Me.lblIncrement = New System.Windows.Forms.Label
        Me.lblRFModFreq = New System.Windows.Forms.Label
        Me.AxNumTracePointsSteppedMode = New AxCWUIControlsLib.AxCWNumEdit
        Me.lblNumSteps = New System.Windows.Forms.Label
        Me.lblUnitsIncrement = New System.Windows.Forms.Label
        Me.lblUnitsRFModFreq = New System.Windows.Forms.Label
        Me.axNumIncrementSteppedMode = New AxCWUIControlsLib.AxCWNumEdit
        Me.grpShortcuts = New System.Windows.Forms.GroupBox
        Me.lnkQuickSetup = New System.Windows.Forms.LinkLabel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpSensitivity.SuspendLayout()
        CType(Me.axNumSamplesPerPointSweptModeAlwaysOne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumSamplesPerPointSteppedMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResolution.SuspendLayout()
        CType(Me.axNumRFModFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.axNumIncrementSweptMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumTracePointsSteppedMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.axNumIncrementSteppedMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpShortcuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSensitivity
        '
        Me.grpSensitivity.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkDDR, Me.lblSamplePerPoint, Me.lblIFBW, Me.Label1, Me.cmbIFBandwidth, Me.axNumSamplesPerPointSweptModeAlwaysOne, Me.AxNumSamplesPerPointSteppedMode})
        Me.grpSensitivity.Location = New System.Drawing.Point(4, 184)
        Me.grpSensitivity.Name = "grpSensitivity"
        Me.grpSensitivity.Size = New System.Drawing.Size(192, 104)
        Me.grpSensitivity.TabIndex = 1
        Me.grpSensitivity.TabStop = False
        Me.grpSensitivity.Text = "Sensitivity"
        '
        'chkDDR
        '
        Me.chkDDR.BackColor = System.Drawing.Color.Transparent
        Me.chkDDR.Location = New System.Drawing.Point(8, 74)
        Me.chkDDR.Name = "chkDDR"
        Me.chkDDR.Size = New System.Drawing.Size(148, 20)
        Me.chkDDR.TabIndex = 3
        Me.chkDDR.Text = "Dynamic Drift Reduction"
        Me.ToolTip1.SetToolTip(Me.chkDDR, "DDR can improve amplitude accuracy for stepped mode measurements with a long dura" & _
                "tion.  It removes changes due to environmental changes that affect the device und" & _
                "er test.  Enabling this option will significantly increase the overall measureme" & _
                "nt time.")
        '
        'lblSamplePerPoint
        '
        Me.lblSamplePerPoint.Location = New System.Drawing.Point(4, 44)
        Me.lblSamplePerPoint.Name = "lblSamplePerPoint"
        Me.lblSamplePerPoint.Size = New System.Drawing.Size(84, 24)
        Me.lblSamplePerPoint.TabIndex = 26
        Me.lblSamplePerPoint.Text = "Samples/Point:"
        Me.lblSamplePerPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIFBW
        '
        Me.lblIFBW.Location = New System.Drawing.Point(156, 24)
        Me.lblIFBW.Name = "lblIFBW"
        Me.lblIFBW.Size = New System.Drawing.Size(32, 16)
        Me.lblIFBW.TabIndex = 22
        Me.lblIFBW.Text = "Hz"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 24)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "IF Bandwidth:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbIFBandwidth
        '
        Me.cmbIFBandwidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIFBandwidth.Location = New System.Drawing.Point(92, 16)
        Me.cmbIFBandwidth.Name = "cmbIFBandwidth"
        Me.cmbIFBandwidth.Size = New System.Drawing.Size(60, 21)
        Me.cmbIFBandwidth.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cmbIFBandwidth, "Lower values make lower noise measurements but are more time consuming.")
        '
        'axNumSamplesPerPointSweptModeAlwaysOne
        '
        Me.axNumSamplesPerPointSweptModeAlwaysOne.ContainingControl = Me
        Me.axNumSamplesPerPointSweptModeAlwaysOne.Location = New System.Drawing.Point(92, 44)
        Me.axNumSamplesPerPointSweptModeAlwaysOne.Name = "axNumSamplesPerPointSweptModeAlwaysOne"
        Me.axNumSamplesPerPointSweptModeAlwaysOne.OcxState = CType(resources.GetObject("axNumSamplesPerPointSweptModeAlwaysOne.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumSamplesPerPointSweptModeAlwaysOne.Size = New System.Drawing.Size(60, 24)
        Me.axNumSamplesPerPointSweptModeAlwaysOne.TabIndex = 1
        Me.axNumSamplesPerPointSweptModeAlwaysOne.Tag = 10
        Me.ToolTip1.SetToolTip(Me.axNumSamplesPerPointSweptModeAlwaysOne, "The laser is in swept wavelength mode so only one gain and phase sample are taken." & _
                "")
        '
        'AxNumSamplesPerPointSteppedMode
        '
        Me.AxNumSamplesPerPointSteppedMode.ContainingControl = Me
        Me.AxNumSamplesPerPointSteppedMode.Location = New System.Drawing.Point(104, 56)
        Me.AxNumSamplesPerPointSteppedMode.Name = "AxNumSamplesPerPointSteppedMode"
        Me.AxNumSamplesPerPointSteppedMode.OcxState = CType(resources.GetObject("AxNumSamplesPerPointSteppedMode.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumSamplesPerPointSteppedMode.Size = New System.Drawing.Size(60, 24)
        Me.AxNumSamplesPerPointSteppedMode.TabIndex = 2
        Me.AxNumSamplesPerPointSteppedMode.Tag = 10
        Me.ToolTip1.SetToolTip(Me.AxNumSamplesPerPointSteppedMode, "The number of gain and phase samples taken at each wavelength the laser parks at." & _
                "  During a polarization scanned measurement, this corresponds to the random sampli" & _
                "ng of polarization states that will be measured.")
        '
        'grpResolution
        '
        Me.grpResolution.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblModFreqAutoMask, Me.chkAutoMod, Me.axNumRFModFreq, Me.cmbTracePointsSweptMode, Me.axNumIncrementSweptMode, Me.AxNumTracePointsSteppedMode, Me.lblUnitsIncrement, Me.lblUnitsRFModFreq, Me.axNumIncrementSteppedMode, Me.lblIncrement, Me.lblRFModFreq, Me.lblNumSteps})
        Me.grpResolution.Location = New System.Drawing.Point(4, 36)
        Me.grpResolution.Name = "grpResolution"
        Me.grpResolution.Size = New System.Drawing.Size(192, 140)
        Me.grpResolution.TabIndex = 0
        Me.grpResolution.TabStop = False
        Me.grpResolution.Text = "Resolution"
        '
        'lblModFreqAutoMask
        '
        Me.lblModFreqAutoMask.BackColor = System.Drawing.SystemColors.Window
        Me.lblModFreqAutoMask.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblModFreqAutoMask.Location = New System.Drawing.Point(96, 80)
        Me.lblModFreqAutoMask.Name = "lblModFreqAutoMask"
        Me.lblModFreqAutoMask.Size = New System.Drawing.Size(54, 16)
        Me.lblModFreqAutoMask.TabIndex = 5
        Me.lblModFreqAutoMask.Text = "Auto"
        Me.lblModFreqAutoMask.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAutoMod
        '
        Me.chkAutoMod.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoMod.Location = New System.Drawing.Point(8, 112)
        Me.chkAutoMod.Name = "chkAutoMod"
        Me.chkAutoMod.Size = New System.Drawing.Size(168, 20)
        Me.chkAutoMod.TabIndex = 6
        Me.chkAutoMod.Text = "Auto Modulation Frequency"
        Me.ToolTip1.SetToolTip(Me.chkAutoMod, "This is recommended for stepped mode measurements of fiber spools.")
        '
        'axNumRFModFreq
        '
        Me.axNumRFModFreq.ContainingControl = Me
        Me.axNumRFModFreq.Location = New System.Drawing.Point(92, 76)
        Me.axNumRFModFreq.Name = "axNumRFModFreq"
        Me.axNumRFModFreq.OcxState = CType(resources.GetObject("axNumRFModFreq.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumRFModFreq.Size = New System.Drawing.Size(60, 24)
        Me.axNumRFModFreq.TabIndex = 4
        Me.axNumRFModFreq.Tag = 10
        '
        'cmbTracePointsSweptMode
        '
        Me.cmbTracePointsSweptMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTracePointsSweptMode.Location = New System.Drawing.Point(92, 16)
        Me.cmbTracePointsSweptMode.Name = "cmbTracePointsSweptMode"
        Me.cmbTracePointsSweptMode.Size = New System.Drawing.Size(60, 21)
        Me.cmbTracePointsSweptMode.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cmbTracePointsSweptMode, "Number of points plotted in each trace.")
        '
        'axNumIncrementSweptMode
        '
        Me.axNumIncrementSweptMode.ContainingControl = Me
        Me.axNumIncrementSweptMode.Location = New System.Drawing.Point(92, 48)
        Me.axNumIncrementSweptMode.Name = "axNumIncrementSweptMode"
        Me.axNumIncrementSweptMode.OcxState = CType(resources.GetObject("axNumIncrementSweptMode.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumIncrementSweptMode.Size = New System.Drawing.Size(60, 24)
        Me.axNumIncrementSweptMode.TabIndex = 2
        Me.axNumIncrementSweptMode.Tag = 10
        Me.ToolTip1.SetToolTip(Me.axNumIncrementSweptMode, "Wavelength spacing of points plotted in each trace (Read only in Swept Mode - spec" & _
                "ify ""Trace Points"").")
        '
        'lblIncrement
        '
        Me.lblIncrement.Location = New System.Drawing.Point(4, 48)
        Me.lblIncrement.Name = "lblIncrement"
        Me.lblIncrement.Size = New System.Drawing.Size(92, 24)
        Me.lblIncrement.TabIndex = 17
        Me.lblIncrement.Text = "Increment:"
        Me.lblIncrement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRFModFreq
        '
        Me.lblRFModFreq.Location = New System.Drawing.Point(4, 76)
        Me.lblRFModFreq.Name = "lblRFModFreq"
        Me.lblRFModFreq.Size = New System.Drawing.Size(92, 24)
        Me.lblRFModFreq.TabIndex = 12
        Me.lblRFModFreq.Text = "RF Mod Freq:"
        Me.lblRFModFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AxNumTracePointsSteppedMode
        '
        Me.AxNumTracePointsSteppedMode.ContainingControl = Me
        Me.AxNumTracePointsSteppedMode.Location = New System.Drawing.Point(108, 24)
        Me.AxNumTracePointsSteppedMode.Name = "AxNumTracePointsSteppedMode"
        Me.AxNumTracePointsSteppedMode.OcxState = CType(resources.GetObject("AxNumTracePointsSteppedMode.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumTracePointsSteppedMode.Size = New System.Drawing.Size(60, 24)
        Me.AxNumTracePointsSteppedMode.TabIndex = 1
        Me.AxNumTracePointsSteppedMode.Tag = 10
        Me.ToolTip1.SetToolTip(Me.AxNumTracePointsSteppedMode, "Number of points plotted in each trace.")
        '
        'lblNumSteps
        '
        Me.lblNumSteps.Location = New System.Drawing.Point(4, 16)
        Me.lblNumSteps.Name = "lblNumSteps"
        Me.lblNumSteps.Size = New System.Drawing.Size(92, 24)
        Me.lblNumSteps.TabIndex = 21
        Me.lblNumSteps.Text = "Trace Points:"
        Me.lblNumSteps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitsIncrement
        '
        Me.lblUnitsIncrement.Location = New System.Drawing.Point(156, 56)
        Me.lblUnitsIncrement.Name = "lblUnitsIncrement"
        Me.lblUnitsIncrement.Size = New System.Drawing.Size(24, 16)
        Me.lblUnitsIncrement.TabIndex = 18
        Me.lblUnitsIncrement.Text = "nm"
        '
        'lblUnitsRFModFreq
        '
        Me.lblUnitsRFModFreq.Location = New System.Drawing.Point(156, 84)
        Me.lblUnitsRFModFreq.Name = "lblUnitsRFModFreq"
        Me.lblUnitsRFModFreq.Size = New System.Drawing.Size(32, 16)
        Me.lblUnitsRFModFreq.TabIndex = 14
        Me.lblUnitsRFModFreq.Text = "MHz"
        '
        'axNumIncrementSteppedMode
        '
        Me.axNumIncrementSteppedMode.ContainingControl = Me
        Me.axNumIncrementSteppedMode.Location = New System.Drawing.Point(112, 56)
        Me.axNumIncrementSteppedMode.Name = "axNumIncrementSteppedMode"
        Me.axNumIncrementSteppedMode.OcxState = CType(resources.GetObject("axNumIncrementSteppedMode.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumIncrementSteppedMode.Size = New System.Drawing.Size(60, 24)
        Me.axNumIncrementSteppedMode.TabIndex = 3
        Me.axNumIncrementSteppedMode.Tag = 10
        Me.ToolTip1.SetToolTip(Me.axNumIncrementSteppedMode, "Wavelength spacing of points plotted in each trace.")
        '
        'grpShortcuts
        '
        Me.grpShortcuts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkQuickSetup})
        Me.grpShortcuts.Location = New System.Drawing.Point(4, 292)
        Me.grpShortcuts.Name = "grpShortcuts"
        Me.grpShortcuts.Size = New System.Drawing.Size(192, 40)
        Me.grpShortcuts.TabIndex = 2
        Me.grpShortcuts.TabStop = False
        Me.grpShortcuts.Text = "Shortcuts"
        '
        'lnkQuickSetup
        '
        Me.lnkQuickSetup.Location = New System.Drawing.Point(12, 16)
        Me.lnkQuickSetup.Name = "lnkQuickSetup"
        Me.lnkQuickSetup.Size = New System.Drawing.Size(152, 16)
        Me.lnkQuickSetup.TabIndex = 0
        Me.lnkQuickSetup.TabStop = True
        Me.lnkQuickSetup.Text = "Quick Setup"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(12, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 32)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(100, 336)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(76, 32)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'ucSensRes
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDefaults, Me.btnClose, Me.grpShortcuts, Me.grpResolution, Me.grpSensitivity})
        Me.Name = "ucSensRes"
        Me.grpSensitivity.ResumeLayout(False)
        CType(Me.axNumSamplesPerPointSweptModeAlwaysOne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumSamplesPerPointSteppedMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResolution.ResumeLayout(False)
        CType(Me.axNumRFModFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.axNumIncrementSweptMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumTracePointsSteppedMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.axNumIncrementSteppedMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpShortcuts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents grpSensitivity As System.Windows.Forms.GroupBox
    Friend WithEvents grpResolution As System.Windows.Forms.GroupBox
    Friend WithEvents lblIFBW As System.Windows.Forms.Label
    Friend WithEvents lnkQuickSetup As System.Windows.Forms.LinkLabel
    Friend WithEvents lblModFreqAutoMask As System.Windows.Forms.Label
    Friend WithEvents lblNumSteps As System.Windows.Forms.Label
    Friend WithEvents chkDDR As System.Windows.Forms.CheckBox
    Friend WithEvents cmbIFBandwidth As System.Windows.Forms.ComboBox
    Friend WithEvents axNumSamplesPerPointSweptModeAlwaysOne As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents axNumRFModFreq As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents chkAutoMod As System.Windows.Forms.CheckBox
    Friend WithEvents lblSamplePerPoint As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents AxNumSamplesPerPointSteppedMode As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblIncrement As System.Windows.Forms.Label
    Friend WithEvents lblRFModFreq As System.Windows.Forms.Label
    Friend WithEvents axNumIncrementSteppedMode As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblUnitsIncrement As System.Windows.Forms.Label
    Friend WithEvents lblUnitsRFModFreq As System.Windows.Forms.Label
    Friend WithEvents cmbTracePointsSweptMode As System.Windows.Forms.ComboBox
    Friend WithEvents AxNumTracePointsSteppedMode As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents axNumIncrementSweptMode As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents grpShortcuts As System.Windows.Forms.GroupBox
End Class
