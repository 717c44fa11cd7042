Partial Class ucDefineTrace
    Inherits ODAPanel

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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmbMeasType = New System.Windows.Forms.ComboBox
		Me.lblPort = New System.Windows.Forms.Label
		Me.cmbPort = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnDefaults = New System.Windows.Forms.Button
		Me.grpCDOptions = New System.Windows.Forms.GroupBox
		Me.chkCDCoeff = New System.Windows.Forms.CheckBox
		Me.cmbGDSource = New System.Windows.Forms.ComboBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.btnOk = New System.Windows.Forms.Button
		Me.grpDGD = New System.Windows.Forms.GroupBox
		Me.lblMeanDGDUnits = New System.Windows.Forms.Label
		Me.lblMeanDGD = New System.Windows.Forms.Label
		Me.lblDivider = New System.Windows.Forms.Label
		Me.lblLengthUnits = New System.Windows.Forms.Label
		Me.lblPMDUnits = New System.Windows.Forms.Label
		Me.lblPMD = New System.Windows.Forms.Label
		Me.lblLength = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.chkDGDContibution = New System.Windows.Forms.CheckBox
		Me.grpGDOptions = New System.Windows.Forms.GroupBox
		Me.Panel1.SuspendLayout()
		Me.grpCDOptions.SuspendLayout()
		Me.grpDGD.SuspendLayout()
		Me.grpGDOptions.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmbMeasType, Me.lblPort, Me.cmbPort, Me.Label1})
		Me.Panel1.Location = New System.Drawing.Point(0, 32)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(200, 72)
		Me.Panel1.TabIndex = 0
		'
		'cmbMeasType
		'
		Me.cmbMeasType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbMeasType.DropDownWidth = 104
		Me.cmbMeasType.Location = New System.Drawing.Point(96, 40)
		Me.cmbMeasType.Name = "cmbMeasType"
		Me.cmbMeasType.Size = New System.Drawing.Size(96, 21)
		Me.cmbMeasType.TabIndex = 1
		'
		'lblPort
		'
		Me.lblPort.Location = New System.Drawing.Point(16, 8)
		Me.lblPort.Name = "lblPort"
		Me.lblPort.Size = New System.Drawing.Size(80, 21)
		Me.lblPort.TabIndex = 2
		Me.lblPort.Text = "Port:"
		Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cmbPort
		'
		Me.cmbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbPort.DropDownWidth = 104
		Me.cmbPort.Location = New System.Drawing.Point(96, 8)
		Me.cmbPort.Name = "cmbPort"
		Me.cmbPort.Size = New System.Drawing.Size(96, 21)
		Me.cmbPort.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(80, 21)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Measurement:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnDefaults
		'
		Me.btnDefaults.Location = New System.Drawing.Point(96, 336)
		Me.btnDefaults.Name = "btnDefaults"
		Me.btnDefaults.Size = New System.Drawing.Size(72, 32)
		Me.btnDefaults.TabIndex = 5
		Me.btnDefaults.Text = "&Restore Defaults"
		Me.btnDefaults.Visible = False
		'
		'grpCDOptions
		'
		Me.grpCDOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkCDCoeff, Me.cmbGDSource, Me.Label2})
		Me.grpCDOptions.Location = New System.Drawing.Point(8, 128)
		Me.grpCDOptions.Name = "grpCDOptions"
		Me.grpCDOptions.Size = New System.Drawing.Size(188, 84)
		Me.grpCDOptions.TabIndex = 1
		Me.grpCDOptions.TabStop = False
		Me.grpCDOptions.Text = "CD Options"
		'
		'chkCDCoeff
		'
		Me.chkCDCoeff.BackColor = System.Drawing.Color.Transparent
		Me.chkCDCoeff.Location = New System.Drawing.Point(8, 28)
		Me.chkCDCoeff.Name = "chkCDCoeff"
		Me.chkCDCoeff.Size = New System.Drawing.Size(176, 16)
		Me.chkCDCoeff.TabIndex = 0
		Me.chkCDCoeff.Text = "Dis&persion Coeff. (ps/nm-km)"
		Me.ToolTip1.SetToolTip(Me.chkCDCoeff, "Divide the CD trace by the DUT length in km to display the CD coefficient")
		'
		'cmbGDSource
		'
		Me.cmbGDSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbGDSource.DropDownWidth = 104
		Me.cmbGDSource.Location = New System.Drawing.Point(72, 52)
		Me.cmbGDSource.Name = "cmbGDSource"
		Me.cmbGDSource.Size = New System.Drawing.Size(108, 21)
		Me.cmbGDSource.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cmbGDSource, "Calculate CD from a smoothed or curve fitted GD trace")
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 52)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(64, 21)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "GD Source:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnOk
		'
		Me.btnOk.Location = New System.Drawing.Point(16, 336)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.Size = New System.Drawing.Size(72, 32)
		Me.btnOk.TabIndex = 4
		Me.btnOk.Text = "&Close"
		'
		'grpDGD
		'
		Me.grpDGD.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMeanDGDUnits, Me.lblMeanDGD, Me.lblDivider, Me.lblLengthUnits, Me.lblPMDUnits, Me.lblPMD, Me.lblLength})
		Me.grpDGD.Location = New System.Drawing.Point(8, 216)
		Me.grpDGD.Name = "grpDGD"
		Me.grpDGD.Size = New System.Drawing.Size(188, 104)
		Me.grpDGD.TabIndex = 2
		Me.grpDGD.TabStop = False
		Me.grpDGD.Text = "DGD Related Calculations"
		'
		'lblMeanDGDUnits
		'
		Me.lblMeanDGDUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMeanDGDUnits.Location = New System.Drawing.Point(160, 24)
		Me.lblMeanDGDUnits.Name = "lblMeanDGDUnits"
		Me.lblMeanDGDUnits.Size = New System.Drawing.Size(16, 16)
		Me.lblMeanDGDUnits.TabIndex = 6
		Me.lblMeanDGDUnits.Text = "ps"
		'
		'lblMeanDGD
		'
		Me.lblMeanDGD.Location = New System.Drawing.Point(8, 24)
		Me.lblMeanDGD.Name = "lblMeanDGD"
		Me.lblMeanDGD.Size = New System.Drawing.Size(162, 16)
		Me.lblMeanDGD.TabIndex = 5
		Me.lblMeanDGD.Text = "Mean DGD = 123456.000"
		'
		'lblDivider
		'
		Me.lblDivider.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblDivider.Location = New System.Drawing.Point(32, 72)
		Me.lblDivider.Name = "lblDivider"
		Me.lblDivider.Size = New System.Drawing.Size(120, 1)
		Me.lblDivider.TabIndex = 4
		Me.lblDivider.Text = "Divider"
		'
		'lblLengthUnits
		'
		Me.lblLengthUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLengthUnits.Location = New System.Drawing.Point(160, 48)
		Me.lblLengthUnits.Name = "lblLengthUnits"
		Me.lblLengthUnits.Size = New System.Drawing.Size(16, 16)
		Me.lblLengthUnits.TabIndex = 3
		Me.lblLengthUnits.Text = "km"
		'
		'lblPMDUnits
		'
		Me.lblPMDUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPMDUnits.Location = New System.Drawing.Point(128, 80)
		Me.lblPMDUnits.Name = "lblPMDUnits"
		Me.lblPMDUnits.Size = New System.Drawing.Size(56, 16)
		Me.lblPMDUnits.TabIndex = 1
		Me.lblPMDUnits.Text = "ps/sqrt[km]"
		'
		'lblPMD
		'
		Me.lblPMD.Location = New System.Drawing.Point(8, 80)
		Me.lblPMD.Name = "lblPMD"
		Me.lblPMD.Size = New System.Drawing.Size(128, 16)
		Me.lblPMD.TabIndex = 0
		Me.lblPMD.Text = "PMD Coeff. = 1234.000"
		'
		'lblLength
		'
		Me.lblLength.Location = New System.Drawing.Point(8, 48)
		Me.lblLength.Name = "lblLength"
		Me.lblLength.Size = New System.Drawing.Size(162, 16)
		Me.lblLength.TabIndex = 2
		Me.lblLength.Text = "Measured Length = 15000.000"
		'
		'chkDGDContibution
		'
		Me.chkDGDContibution.BackColor = System.Drawing.Color.Transparent
		Me.chkDGDContibution.Location = New System.Drawing.Point(12, 20)
		Me.chkDGDContibution.Name = "chkDGDContibution"
		Me.chkDGDContibution.Size = New System.Drawing.Size(160, 16)
		Me.chkDGDContibution.TabIndex = 0
		Me.chkDGDContibution.Text = "Show DGD Contribution"
		Me.ToolTip1.SetToolTip(Me.chkDGDContibution, "Displays the upper and lower limits of the GD measurement while scanning polariza" & _
				"tion states.  This option is disabled if DGD was not measured.  The limit lines a" & _
				"re 1/2 the DGD above and below the mean GD trace.")
		'
		'grpGDOptions
		'
		Me.grpGDOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkDGDContibution})
		Me.grpGDOptions.Location = New System.Drawing.Point(8, 368)
		Me.grpGDOptions.Name = "grpGDOptions"
		Me.grpGDOptions.Size = New System.Drawing.Size(188, 44)
		Me.grpGDOptions.TabIndex = 3
		Me.grpGDOptions.TabStop = False
		Me.grpGDOptions.Text = "GD Options"
		'
		'ucDefineTrace
		'
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpGDOptions, Me.grpDGD, Me.btnDefaults, Me.btnOk, Me.grpCDOptions, Me.Panel1})
		Me.Name = "ucDefineTrace"
		Me.Panel1.ResumeLayout(False)
		Me.grpCDOptions.ResumeLayout(False)
		Me.grpDGD.ResumeLayout(False)
		Me.grpGDOptions.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lblMeanDGD As System.Windows.Forms.Label
	Friend WithEvents lblMeanDGDUnits As System.Windows.Forms.Label
	Friend WithEvents lblLengthUnits As System.Windows.Forms.Label
	Friend WithEvents lblPMDUnits As System.Windows.Forms.Label
	Friend WithEvents lblPMD As System.Windows.Forms.Label
	Friend WithEvents lblLength As System.Windows.Forms.Label
	Friend WithEvents lblDivider As System.Windows.Forms.Label
	Friend WithEvents chkCDCoeff As System.Windows.Forms.CheckBox
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents grpCDOptions As System.Windows.Forms.GroupBox
	Friend WithEvents btnDefaults As System.Windows.Forms.Button
	Friend WithEvents chkDGDContibution As System.Windows.Forms.CheckBox
	Friend WithEvents grpGDOptions As System.Windows.Forms.GroupBox
	Friend WithEvents cmbGDSource As System.Windows.Forms.ComboBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents grpDGD As System.Windows.Forms.GroupBox
	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents cmbMeasType As System.Windows.Forms.ComboBox
	Friend WithEvents lblPort As System.Windows.Forms.Label
	Friend WithEvents cmbPort As System.Windows.Forms.ComboBox

End Class
