Imports Agilent.RALVITRA.Ag86038x.UserInterface
Namespace Global.Agilent.RALVITRA.Ag86038x.UserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPorts
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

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
        Me.grpActivePorts = New System.Windows.Forms.GroupBox
        Me.radPortAll = New System.Windows.Forms.RadioButton
        Me.radPort2 = New System.Windows.Forms.RadioButton
        Me.radPort1 = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.grpShortcuts = New System.Windows.Forms.GroupBox
        Me.lnkPortMonitor = New System.Windows.Forms.LinkLabel
        Me.grpActivePorts.SuspendLayout()
        Me.grpShortcuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpActivePorts
        '
        Me.grpActivePorts.Controls.AddRange(New System.Windows.Forms.Control() {Me.radPortAll, Me.radPort2, Me.radPort1})
        Me.grpActivePorts.Location = New System.Drawing.Point(4, 44)
        Me.grpActivePorts.Name = "grpActivePorts"
        Me.grpActivePorts.Size = New System.Drawing.Size(188, 132)
        Me.grpActivePorts.TabIndex = 0
        Me.grpActivePorts.TabStop = False
        Me.grpActivePorts.Text = "Active Port(s)"
        '
        'radPortAll
        '
        Me.radPortAll.BackColor = System.Drawing.Color.Transparent
        Me.radPortAll.Location = New System.Drawing.Point(16, 92)
        Me.radPortAll.Name = "radPortAll"
        Me.radPortAll.Size = New System.Drawing.Size(148, 20)
        Me.radPortAll.TabIndex = 2
        Me.radPortAll.Text = "Both Ports"
        '
        'radPort2
        '
        Me.radPort2.BackColor = System.Drawing.Color.Transparent
        Me.radPort2.Location = New System.Drawing.Point(16, 64)
        Me.radPort2.Name = "radPort2"
        Me.radPort2.Size = New System.Drawing.Size(148, 20)
        Me.radPort2.TabIndex = 1
        Me.radPort2.Text = "Port 2"
        '
        'radPort1
        '
        Me.radPort1.BackColor = System.Drawing.Color.Transparent
        Me.radPort1.Location = New System.Drawing.Point(16, 36)
        Me.radPort1.Name = "radPort1"
        Me.radPort1.Size = New System.Drawing.Size(148, 20)
        Me.radPort1.TabIndex = 0
        Me.radPort1.Text = "Port 1"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(16, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 32)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        '
        'btnDefaults
        '
        Me.btnDefaults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDefaults.Location = New System.Drawing.Point(96, 336)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(88, 32)
        Me.btnDefaults.TabIndex = 3
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'grpShortcuts
        '
        Me.grpShortcuts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkPortMonitor})
        Me.grpShortcuts.Location = New System.Drawing.Point(8, 288)
        Me.grpShortcuts.Name = "grpShortcuts"
        Me.grpShortcuts.Size = New System.Drawing.Size(192, 40)
        Me.grpShortcuts.TabIndex = 1
        Me.grpShortcuts.TabStop = False
        Me.grpShortcuts.Text = "Shortcuts"
        '
        'lnkPortMonitor
        '
        Me.lnkPortMonitor.Location = New System.Drawing.Point(12, 16)
        Me.lnkPortMonitor.Name = "lnkPortMonitor"
        Me.lnkPortMonitor.Size = New System.Drawing.Size(152, 16)
        Me.lnkPortMonitor.TabIndex = 0
        Me.lnkPortMonitor.TabStop = True
        Me.lnkPortMonitor.Text = "Real Time Port Monitor"
        '
        'ucPorts
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpShortcuts, Me.btnDefaults, Me.btnClose, Me.grpActivePorts})
        Me.Name = "ucPorts"
        Me.grpActivePorts.ResumeLayout(False)
        Me.grpShortcuts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lnkPortMonitor As System.Windows.Forms.LinkLabel
    Friend WithEvents radPortAll As System.Windows.Forms.RadioButton
    Friend WithEvents grpShortcuts As System.Windows.Forms.GroupBox
    Friend WithEvents radPort2 As System.Windows.Forms.RadioButton
    Friend WithEvents radPort1 As System.Windows.Forms.RadioButton
    Friend WithEvents grpActivePorts As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button

End Class
End Namespace
