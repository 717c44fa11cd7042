<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucXScale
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
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucXScale))
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnSyncAll = New System.Windows.Forms.Button
        Me.lblSnap = New System.Windows.Forms.Label
        Me.chkSnap = New System.Windows.Forms.CheckBox
        Me.axNumSpan = New AxCWUIControlsLib.AxCWNumEdit
        Me.axNumCenter = New AxCWUIControlsLib.AxCWNumEdit
        Me.axNumStop = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumStart = New AxCWUIControlsLib.AxCWNumEdit
        Me.btnFullWidth = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.axNumSpan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.axNumCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.axNumStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Span:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSyncAll, Me.lblSnap, Me.chkSnap, Me.axNumSpan, Me.axNumCenter, Me.axNumStop, Me.AxNumStart, Me.btnFullWidth, Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.btnClose, Me.Label8, Me.Label7, Me.Label6, Me.Label5, Me.btnDefaults})
        Me.Panel1.Location = New System.Drawing.Point(8, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 360)
        Me.Panel1.TabIndex = 0
        '
        'btnSyncAll
        '
        Me.btnSyncAll.Location = New System.Drawing.Point(16, 184)
        Me.btnSyncAll.Name = "btnSyncAll"
        Me.btnSyncAll.Size = New System.Drawing.Size(144, 32)
        Me.btnSyncAll.TabIndex = 5
        Me.btnSyncAll.Text = "Synchronize All Graphs"
        '
        'lblSnap
        '
        Me.lblSnap.Location = New System.Drawing.Point(28, 256)
        Me.lblSnap.Name = "lblSnap"
        Me.lblSnap.Size = New System.Drawing.Size(160, 16)
        Me.lblSnap.TabIndex = 22
        Me.lblSnap.Text = "(Applies to mouse zoom/pan)"
        '
        'chkSnap
        '
        Me.chkSnap.BackColor = System.Drawing.Color.Transparent
        Me.chkSnap.Location = New System.Drawing.Point(12, 236)
        Me.chkSnap.Name = "chkSnap"
        Me.chkSnap.Size = New System.Drawing.Size(160, 16)
        Me.chkSnap.TabIndex = 6
        Me.chkSnap.Text = "Snap Enabled"
        '
        'axNumSpan
        '
        Me.axNumSpan.ContainingControl = Me
        Me.axNumSpan.Location = New System.Drawing.Point(96, 104)
        Me.axNumSpan.Name = "axNumSpan"
        Me.axNumSpan.OcxState = CType(resources.GetObject("axNumSpan.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumSpan.Size = New System.Drawing.Size(64, 24)
        Me.axNumSpan.TabIndex = 3
        Me.axNumSpan.Tag = 10
        '
        'axNumCenter
        '
        Me.axNumCenter.ContainingControl = Me
        Me.axNumCenter.Location = New System.Drawing.Point(96, 72)
        Me.axNumCenter.Name = "axNumCenter"
        Me.axNumCenter.OcxState = CType(resources.GetObject("axNumCenter.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumCenter.Size = New System.Drawing.Size(64, 24)
        Me.axNumCenter.TabIndex = 2
        Me.axNumCenter.Tag = 10
        '
        'axNumStop
        '
        Me.axNumStop.ContainingControl = Me
        Me.axNumStop.Location = New System.Drawing.Point(96, 40)
        Me.axNumStop.Name = "axNumStop"
        Me.axNumStop.OcxState = CType(resources.GetObject("axNumStop.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axNumStop.Size = New System.Drawing.Size(64, 24)
        Me.axNumStop.TabIndex = 1
        Me.axNumStop.Tag = 10
        '
        'AxNumStart
        '
        Me.AxNumStart.ContainingControl = Me
        Me.AxNumStart.Location = New System.Drawing.Point(96, 8)
        Me.AxNumStart.Name = "AxNumStart"
        Me.AxNumStart.OcxState = CType(resources.GetObject("AxNumStart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumStart.Size = New System.Drawing.Size(64, 24)
        Me.AxNumStart.TabIndex = 0
        Me.AxNumStart.Tag = 10
        '
        'btnFullWidth
        '
        Me.btnFullWidth.Location = New System.Drawing.Point(16, 144)
        Me.btnFullWidth.Name = "btnFullWidth"
        Me.btnFullWidth.Size = New System.Drawing.Size(144, 32)
        Me.btnFullWidth.TabIndex = 4
        Me.btnFullWidth.Text = "View Full &Width"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Minimum:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Maximum:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Center:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 296)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 32)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "&Close"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(160, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 20)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "nm"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(160, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 20)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "nm"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(160, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 20)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "nm"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(160, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 20)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "nm"
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(120, 336)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(72, 32)
        Me.btnDefaults.TabIndex = 8
        Me.btnDefaults.Text = "&Restore Defaults"
        Me.btnDefaults.Visible = False
        '
        'ucXScale
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Name = "ucXScale"
        Me.Panel1.ResumeLayout(False)
        CType(Me.axNumSpan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.axNumCenter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.axNumStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSyncAll As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSnap As System.Windows.Forms.Label
    Friend WithEvents chkSnap As System.Windows.Forms.CheckBox
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents axNumSpan As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents axNumCenter As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnFullWidth As System.Windows.Forms.Button
    Friend WithEvents AxNumStart As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents axNumStop As AxCWUIControlsLib.AxCWNumEdit

End Class
