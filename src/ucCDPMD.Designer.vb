Option Strict Off
Option Explicit On 

Partial Class ucCDPMD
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
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpDispersionMode As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpDispersionMode = New System.Windows.Forms.GroupBox
        Me.radDispCDPMDStepped = New System.Windows.Forms.RadioButton
        Me.radDispCDStepped = New System.Windows.Forms.RadioButton
        Me.radDispCDSwept = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.lblLoss = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblNotePolScan = New System.Windows.Forms.Label
        Me.grpDispersionMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDispersionMode
        '
        Me.grpDispersionMode.Controls.AddRange(New System.Windows.Forms.Control() {Me.radDispCDPMDStepped, Me.radDispCDStepped, Me.radDispCDSwept})
        Me.grpDispersionMode.Location = New System.Drawing.Point(4, 48)
        Me.grpDispersionMode.Name = "grpDispersionMode"
        Me.grpDispersionMode.Size = New System.Drawing.Size(188, 112)
        Me.grpDispersionMode.TabIndex = 0
        Me.grpDispersionMode.TabStop = False
        Me.grpDispersionMode.Text = "Dispersion Measurement Type"
        '
        'radDispCDPMDStepped
        '
        Me.radDispCDPMDStepped.BackColor = System.Drawing.Color.Transparent
        Me.radDispCDPMDStepped.Location = New System.Drawing.Point(12, 80)
        Me.radDispCDPMDStepped.Name = "radDispCDPMDStepped"
        Me.radDispCDPMDStepped.Size = New System.Drawing.Size(168, 20)
        Me.radDispCDPMDStepped.TabIndex = 3
        Me.radDispCDPMDStepped.Text = "GD/CD + DGD/PDL Stepped"
        '
        'radDispCDStepped
        '
        Me.radDispCDStepped.BackColor = System.Drawing.Color.Transparent
        Me.radDispCDStepped.Location = New System.Drawing.Point(12, 52)
        Me.radDispCDStepped.Name = "radDispCDStepped"
        Me.radDispCDStepped.Size = New System.Drawing.Size(168, 20)
        Me.radDispCDStepped.TabIndex = 2
        Me.radDispCDStepped.Text = "GD/CD Stepped"
        '
        'radDispCDSwept
        '
        Me.radDispCDSwept.BackColor = System.Drawing.Color.Transparent
        Me.radDispCDSwept.Location = New System.Drawing.Point(12, 24)
        Me.radDispCDSwept.Name = "radDispCDSwept"
        Me.radDispCDSwept.Size = New System.Drawing.Size(168, 20)
        Me.radDispCDSwept.TabIndex = 1
        Me.radDispCDSwept.Text = "GD/CD Swept"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(12, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(104, 336)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(80, 32)
        Me.btnDefaults.TabIndex = 2
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'lblLoss
        '
        Me.lblLoss.Location = New System.Drawing.Point(8, 168)
        Me.lblLoss.Name = "lblLoss"
        Me.lblLoss.Size = New System.Drawing.Size(144, 16)
        Me.lblLoss.TabIndex = 3
        Me.lblLoss.Text = "Notes:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 192)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Gain/Loss is always measured"
        '
        'lblNotePolScan
        '
        Me.lblNotePolScan.Location = New System.Drawing.Point(16, 216)
        Me.lblNotePolScan.Name = "lblNotePolScan"
        Me.lblNotePolScan.Size = New System.Drawing.Size(160, 32)
        Me.lblNotePolScan.TabIndex = 6
        Me.lblNotePolScan.Text = "DGD/PDL measurements use polarization scanning"
        '
        'ucCDPMD
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblNotePolScan, Me.Label1, Me.lblLoss, Me.btnDefaults, Me.btnClose, Me.grpDispersionMode})
        Me.Name = "ucCDPMD"
        Me.grpDispersionMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radDispCDSwept As System.Windows.Forms.RadioButton
    Friend WithEvents radDispCDStepped As System.Windows.Forms.RadioButton
    Friend WithEvents radDispCDPMDStepped As System.Windows.Forms.RadioButton
    Friend WithEvents lblLoss As System.Windows.Forms.Label
    Friend WithEvents lblNotePolScan As System.Windows.Forms.Label

End Class
