<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNormalize
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucNormalize))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.pnTLSPower = New System.Windows.Forms.Panel
        Me.grpNormRange = New System.Windows.Forms.GroupBox
        Me.AxNumIncrementStepped = New AxCWUIControlsLib.AxCWNumEdit
        Me.cmbTracePointsSwept = New System.Windows.Forms.ComboBox
        Me.lblNumSteps = New System.Windows.Forms.Label
        Me.AxNumIncrementSwept = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumTracePointsStepped = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.AxNumStart = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.AxNumStop = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpMeasSettings = New System.Windows.Forms.GroupBox
        Me.lblMeasSettings = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.radCustom = New System.Windows.Forms.RadioButton
        Me.radUseMeas = New System.Windows.Forms.RadioButton
        Me.grpShortcuts = New System.Windows.Forms.GroupBox
        Me.lnkBeginNorm = New System.Windows.Forms.LinkLabel
        Me.lblMeasSettingsTitle = New System.Windows.Forms.Label
        Me.pnTLSPower.SuspendLayout()
        Me.grpNormRange.SuspendLayout()
        CType(Me.AxNumIncrementStepped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumIncrementSwept, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumTracePointsStepped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMeasSettings.SuspendLayout()
        Me.grpShortcuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 304)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(96, 304)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(76, 32)
        Me.btnDefaults.TabIndex = 5
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'pnTLSPower
        '
        Me.pnTLSPower.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpNormRange, Me.grpMeasSettings, Me.Label2, Me.radCustom, Me.radUseMeas, Me.grpShortcuts, Me.btnClose, Me.btnDefaults, Me.lblMeasSettingsTitle})
        Me.pnTLSPower.Location = New System.Drawing.Point(0, 32)
        Me.pnTLSPower.Name = "pnTLSPower"
        Me.pnTLSPower.Size = New System.Drawing.Size(200, 344)
        Me.pnTLSPower.TabIndex = 0
        '
        'grpNormRange
        '
        Me.grpNormRange.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxNumIncrementStepped, Me.cmbTracePointsSwept, Me.lblNumSteps, Me.AxNumIncrementSwept, Me.AxNumTracePointsStepped, Me.Label6, Me.Label5, Me.lblStart, Me.Label3, Me.AxNumStart, Me.Label1, Me.AxNumStop, Me.Label4})
        Me.grpNormRange.Location = New System.Drawing.Point(4, 68)
        Me.grpNormRange.Name = "grpNormRange"
        Me.grpNormRange.Size = New System.Drawing.Size(192, 148)
        Me.grpNormRange.TabIndex = 2
        Me.grpNormRange.TabStop = False
        Me.grpNormRange.Text = "Custom Normalization Settings"
        '
        'AxNumIncrementStepped
        '
        Me.AxNumIncrementStepped.ContainingControl = Me
        Me.AxNumIncrementStepped.Location = New System.Drawing.Point(96, 112)
        Me.AxNumIncrementStepped.Name = "AxNumIncrementStepped"
        Me.AxNumIncrementStepped.OcxState = CType(resources.GetObject("AxNumIncrementStepped.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumIncrementStepped.Size = New System.Drawing.Size(64, 24)
        Me.AxNumIncrementStepped.TabIndex = 31
        '
        'cmbTracePointsSwept
        '
        Me.cmbTracePointsSwept.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTracePointsSwept.Location = New System.Drawing.Point(96, 80)
        Me.cmbTracePointsSwept.Name = "cmbTracePointsSwept"
        Me.cmbTracePointsSwept.Size = New System.Drawing.Size(60, 21)
        Me.cmbTracePointsSwept.TabIndex = 30
        '
        'lblNumSteps
        '
        Me.lblNumSteps.Location = New System.Drawing.Point(8, 80)
        Me.lblNumSteps.Name = "lblNumSteps"
        Me.lblNumSteps.Size = New System.Drawing.Size(72, 24)
        Me.lblNumSteps.TabIndex = 36
        Me.lblNumSteps.Text = "Trace Points:"
        Me.lblNumSteps.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AxNumIncrementSwept
        '
        Me.AxNumIncrementSwept.ContainingControl = Me
        Me.AxNumIncrementSwept.Location = New System.Drawing.Point(104, 120)
        Me.AxNumIncrementSwept.Name = "AxNumIncrementSwept"
        Me.AxNumIncrementSwept.OcxState = CType(resources.GetObject("AxNumIncrementSwept.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumIncrementSwept.Size = New System.Drawing.Size(64, 24)
        Me.AxNumIncrementSwept.TabIndex = 33
        '
        'AxNumTracePointsStepped
        '
        Me.AxNumTracePointsStepped.ContainingControl = Me
        Me.AxNumTracePointsStepped.Location = New System.Drawing.Point(104, 88)
        Me.AxNumTracePointsStepped.Name = "AxNumTracePointsStepped"
        Me.AxNumTracePointsStepped.OcxState = CType(resources.GetObject("AxNumTracePointsStepped.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumTracePointsStepped.Size = New System.Drawing.Size(64, 24)
        Me.AxNumTracePointsStepped.TabIndex = 32
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(160, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 16)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "nm"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 24)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Increment:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStart
        '
        Me.lblStart.Location = New System.Drawing.Point(8, 24)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(88, 16)
        Me.lblStart.TabIndex = 27
        Me.lblStart.Text = "Start:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(160, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 20)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "nm"
        '
        'AxNumStart
        '
        Me.AxNumStart.ContainingControl = Me
        Me.AxNumStart.Location = New System.Drawing.Point(96, 16)
        Me.AxNumStart.Name = "AxNumStart"
        Me.AxNumStart.OcxState = CType(resources.GetObject("AxNumStart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStart.Size = New System.Drawing.Size(60, 24)
        Me.AxNumStart.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Stop:"
        '
        'AxNumStop
        '
        Me.AxNumStop.ContainingControl = Me
        Me.AxNumStop.Location = New System.Drawing.Point(96, 48)
        Me.AxNumStop.Name = "AxNumStop"
        Me.AxNumStop.OcxState = CType(resources.GetObject("AxNumStop.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStop.Size = New System.Drawing.Size(60, 24)
        Me.AxNumStop.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(160, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 20)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "nm"
        '
        'grpMeasSettings
        '
        Me.grpMeasSettings.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMeasSettings})
        Me.grpMeasSettings.Location = New System.Drawing.Point(4, 68)
        Me.grpMeasSettings.Name = "grpMeasSettings"
        Me.grpMeasSettings.Size = New System.Drawing.Size(192, 148)
        Me.grpMeasSettings.TabIndex = 37
        Me.grpMeasSettings.TabStop = False
        Me.grpMeasSettings.Text = "Measurement Settings"
        '
        'lblMeasSettings
        '
        Me.lblMeasSettings.Location = New System.Drawing.Point(8, 24)
        Me.lblMeasSettings.Name = "lblMeasSettings"
        Me.lblMeasSettings.Size = New System.Drawing.Size(176, 112)
        Me.lblMeasSettings.TabIndex = 0
        Me.lblMeasSettings.Text = "Meas Settings"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 24)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Note: Settings not listed above are common to Normalizations and Measurements."
        '
        'radCustom
        '
        Me.radCustom.BackColor = System.Drawing.Color.Transparent
        Me.radCustom.Location = New System.Drawing.Point(16, 36)
        Me.radCustom.Name = "radCustom"
        Me.radCustom.Size = New System.Drawing.Size(160, 24)
        Me.radCustom.TabIndex = 1
        Me.radCustom.Text = "Customize"
        '
        'radUseMeas
        '
        Me.radUseMeas.BackColor = System.Drawing.Color.Transparent
        Me.radUseMeas.Location = New System.Drawing.Point(16, 6)
        Me.radUseMeas.Name = "radUseMeas"
        Me.radUseMeas.Size = New System.Drawing.Size(160, 24)
        Me.radUseMeas.TabIndex = 0
        Me.radUseMeas.Text = "Use Measurement Settings"
        '
        'grpShortcuts
        '
        Me.grpShortcuts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkBeginNorm})
        Me.grpShortcuts.Location = New System.Drawing.Point(4, 260)
        Me.grpShortcuts.Name = "grpShortcuts"
        Me.grpShortcuts.Size = New System.Drawing.Size(192, 40)
        Me.grpShortcuts.TabIndex = 4
        Me.grpShortcuts.TabStop = False
        Me.grpShortcuts.Text = "Shortcuts"
        '
        'lnkBeginNorm
        '
        Me.lnkBeginNorm.Location = New System.Drawing.Point(12, 16)
        Me.lnkBeginNorm.Name = "lnkBeginNorm"
        Me.lnkBeginNorm.Size = New System.Drawing.Size(152, 16)
        Me.lnkBeginNorm.TabIndex = 0
        Me.lnkBeginNorm.TabStop = True
        Me.lnkBeginNorm.Text = "Begin Normalization"
        '
        'lblMeasSettingsTitle
        '
        Me.lblMeasSettingsTitle.Location = New System.Drawing.Point(14, 68)
        Me.lblMeasSettingsTitle.Name = "lblMeasSettingsTitle"
        Me.lblMeasSettingsTitle.Size = New System.Drawing.Size(120, 16)
        Me.lblMeasSettingsTitle.TabIndex = 33
        Me.lblMeasSettingsTitle.Text = "Measurement Settings"
        '
        'ucNormalize
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnTLSPower})
        Me.Name = "ucNormalize"
        Me.pnTLSPower.ResumeLayout(False)
        Me.grpNormRange.ResumeLayout(False)
        CType(Me.AxNumIncrementStepped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumIncrementSwept, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumTracePointsStepped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMeasSettings.ResumeLayout(False)
        Me.grpShortcuts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMeasSettings As System.Windows.Forms.Label
    Friend WithEvents grpMeasSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblMeasSettingsTitle As System.Windows.Forms.Label
    Friend WithEvents grpShortcuts As System.Windows.Forms.GroupBox
    Friend WithEvents AxNumTracePointsStepped As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents AxNumIncrementSwept As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTracePointsSwept As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumSteps As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AxNumIncrementStepped As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnTLSPower As System.Windows.Forms.Panel
    Friend WithEvents AxNumStart As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents grpNormRange As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents AxNumStop As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents radUseMeas As System.Windows.Forms.RadioButton
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents radCustom As System.Windows.Forms.RadioButton
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lnkBeginNorm As System.Windows.Forms.LinkLabel

End Class
