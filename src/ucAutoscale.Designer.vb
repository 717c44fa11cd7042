Partial Class ucAutoscale
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel
    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer


    ' Required by the Windows Form Designer
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnTrace = New System.Windows.Forms.Button
        Me.grpAutoscaleActions = New System.Windows.Forms.GroupBox
        Me.btnAll = New System.Windows.Forms.Button
        Me.btnGraph = New System.Windows.Forms.Button
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.radNone = New System.Windows.Forms.RadioButton
        Me.radMaximum = New System.Windows.Forms.RadioButton
        Me.radMinimum = New System.Windows.Forms.RadioButton
        Me.radCenter = New System.Windows.Forms.RadioButton
        Me.chkAfterNewData = New System.Windows.Forms.CheckBox
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpAutoscaleActions.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTrace
        '
        Me.btnTrace.Location = New System.Drawing.Point(16, 16)
        Me.btnTrace.Name = "btnTrace"
        Me.btnTrace.Size = New System.Drawing.Size(140, 24)
        Me.btnTrace.TabIndex = 1
        Me.btnTrace.Text = "Selected &Trace"
        '
        'grpAutoscaleActions
        '
        Me.grpAutoscaleActions.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnAll, Me.btnGraph, Me.btnTrace})
        Me.grpAutoscaleActions.Location = New System.Drawing.Point(8, 40)
        Me.grpAutoscaleActions.Name = "grpAutoscaleActions"
        Me.grpAutoscaleActions.Size = New System.Drawing.Size(176, 112)
        Me.grpAutoscaleActions.TabIndex = 0
        Me.grpAutoscaleActions.TabStop = False
        Me.grpAutoscaleActions.Text = "Scale to Fit"
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(16, 80)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(140, 24)
        Me.btnAll.TabIndex = 3
        Me.btnAll.Text = "&All Graphs"
        '
        'btnGraph
        '
        Me.btnGraph.Location = New System.Drawing.Point(16, 48)
        Me.btnGraph.Name = "btnGraph"
        Me.btnGraph.Size = New System.Drawing.Size(140, 24)
        Me.btnGraph.TabIndex = 2
        Me.btnGraph.Text = "Selected &Graph"
        '
        'grpOptions
        '
        Me.grpOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.radNone, Me.radMaximum, Me.radMinimum, Me.radCenter})
        Me.grpOptions.Location = New System.Drawing.Point(8, 160)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(176, 128)
        Me.grpOptions.TabIndex = 1
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Offset GD trace to zero at:"
        '
        'radNone
        '
        Me.radNone.BackColor = System.Drawing.Color.Transparent
        Me.radNone.Location = New System.Drawing.Point(16, 96)
        Me.radNone.Name = "radNone"
        Me.radNone.Size = New System.Drawing.Size(136, 20)
        Me.radNone.TabIndex = 3
        Me.radNone.Text = "No Offset"
        '
        'radMaximum
        '
        Me.radMaximum.BackColor = System.Drawing.Color.Transparent
        Me.radMaximum.Location = New System.Drawing.Point(16, 72)
        Me.radMaximum.Name = "radMaximum"
        Me.radMaximum.Size = New System.Drawing.Size(136, 20)
        Me.radMaximum.TabIndex = 2
        Me.radMaximum.Text = "Ma&ximum point"
        '
        'radMinimum
        '
        Me.radMinimum.BackColor = System.Drawing.Color.Transparent
        Me.radMinimum.Location = New System.Drawing.Point(16, 48)
        Me.radMinimum.Name = "radMinimum"
        Me.radMinimum.Size = New System.Drawing.Size(136, 20)
        Me.radMinimum.TabIndex = 1
        Me.radMinimum.Text = "Minimum point"
        '
        'radCenter
        '
        Me.radCenter.BackColor = System.Drawing.Color.Transparent
        Me.radCenter.Location = New System.Drawing.Point(16, 24)
        Me.radCenter.Name = "radCenter"
        Me.radCenter.Size = New System.Drawing.Size(136, 20)
        Me.radCenter.TabIndex = 0
        Me.radCenter.Text = "C&enter point"
        '
        'chkAfterNewData
        '
        Me.chkAfterNewData.BackColor = System.Drawing.Color.Transparent
        Me.chkAfterNewData.Location = New System.Drawing.Point(16, 296)
        Me.chkAfterNewData.Name = "chkAfterNewData"
        Me.chkAfterNewData.Size = New System.Drawing.Size(164, 28)
        Me.chkAfterNewData.TabIndex = 2
        Me.chkAfterNewData.Text = "A&utoscale During Measurement"
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(100, 336)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(76, 32)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(12, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 32)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'ucAutoscale
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDefaults, Me.btnClose, Me.chkAfterNewData, Me.grpOptions, Me.grpAutoscaleActions})
        Me.Name = "ucAutoscale"
        Me.grpAutoscaleActions.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents radMinimum As System.Windows.Forms.RadioButton
    Friend WithEvents btnTrace As System.Windows.Forms.Button
    Friend WithEvents grpAutoscaleActions As System.Windows.Forms.GroupBox
    Friend WithEvents radNone As System.Windows.Forms.RadioButton
    Friend WithEvents btnGraph As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents radCenter As System.Windows.Forms.RadioButton
    Friend WithEvents radMaximum As System.Windows.Forms.RadioButton
    Friend WithEvents chkAfterNewData As System.Windows.Forms.CheckBox
End Class
