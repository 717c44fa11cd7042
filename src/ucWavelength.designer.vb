<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWavelength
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucWavelength))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCopyFromGraph = New System.Windows.Forms.Button
        Me.AxNumStop = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumStart = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblStopUnits = New System.Windows.Forms.Label
        Me.lblStartUnits = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Start:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(104, 8)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(72, 32)
        Me.btnDefaults.TabIndex = 1
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 8)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "&Close"
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDefaults, Me.btnClose})
        Me.Panel1.Location = New System.Drawing.Point(0, 328)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(192, 48)
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCopyFromGraph, Me.AxNumStop, Me.AxNumStart, Me.Label1, Me.Label2, Me.lblStopUnits, Me.lblStartUnits})
        Me.Panel2.Location = New System.Drawing.Point(8, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(188, 144)
        Me.Panel2.TabIndex = 0
        '
        'btnCopyFromGraph
        '
        Me.btnCopyFromGraph.Location = New System.Drawing.Point(16, 80)
        Me.btnCopyFromGraph.Name = "btnCopyFromGraph"
        Me.btnCopyFromGraph.Size = New System.Drawing.Size(160, 32)
        Me.btnCopyFromGraph.TabIndex = 12
        Me.btnCopyFromGraph.Text = "Copy From Selected Graph"
        '
        'AxNumStop
        '
        Me.AxNumStop.ContainingControl = Me
        Me.AxNumStop.Location = New System.Drawing.Point(96, 40)
        Me.AxNumStop.Name = "AxNumStop"
        Me.AxNumStop.OcxState = CType(resources.GetObject("AxNumStop.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStop.Size = New System.Drawing.Size(64, 24)
        Me.AxNumStop.TabIndex = 1
        '
        'AxNumStart
        '
        Me.AxNumStart.ContainingControl = Me
        Me.AxNumStart.Location = New System.Drawing.Point(96, 8)
        Me.AxNumStart.Name = "AxNumStart"
        Me.AxNumStart.OcxState = CType(resources.GetObject("AxNumStart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStart.Size = New System.Drawing.Size(64, 24)
        Me.AxNumStart.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Stop:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStopUnits
        '
        Me.lblStopUnits.Location = New System.Drawing.Point(160, 44)
        Me.lblStopUnits.Name = "lblStopUnits"
        Me.lblStopUnits.Size = New System.Drawing.Size(32, 16)
        Me.lblStopUnits.TabIndex = 11
        Me.lblStopUnits.Text = "nm"
        '
        'lblStartUnits
        '
        Me.lblStartUnits.Location = New System.Drawing.Point(160, 12)
        Me.lblStartUnits.Name = "lblStartUnits"
        Me.lblStartUnits.Size = New System.Drawing.Size(32, 16)
        Me.lblStartUnits.TabIndex = 10
        Me.lblStartUnits.Text = "nm"
        '
        'ucWavelength
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Panel1})
        Me.Name = "ucWavelength"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.AxNumStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCopyFromGraph As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AxNumStart As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblStopUnits As System.Windows.Forms.Label
    Friend WithEvents AxNumStop As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblStartUnits As System.Windows.Forms.Label
End Class
