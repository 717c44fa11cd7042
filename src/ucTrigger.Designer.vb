Partial Class ucTrigger
    Inherits ODAPanel

#Region "Windows Form Designer generated code "
    'UserControl overrides dispose to clean up the component list.

    Private components As System.ComponentModel.Container
    Friend WithEvents BtnDefaults As System.Windows.Forms.Button
    Friend WithEvents grpTriggerMode As System.Windows.Forms.GroupBox
    Friend WithEvents radSingle As System.Windows.Forms.RadioButton
    Friend WithEvents radRepeat As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button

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
        Me.radSingle = New System.Windows.Forms.RadioButton
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpTriggerMode = New System.Windows.Forms.GroupBox
        Me.radRepeat = New System.Windows.Forms.RadioButton
        Me.BtnDefaults = New System.Windows.Forms.Button
        Me.grpTriggerMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'radSingle
        '
        Me.radSingle.BackColor = System.Drawing.Color.Transparent
        Me.radSingle.Location = New System.Drawing.Point(16, 32)
        Me.radSingle.Name = "radSingle"
        Me.radSingle.Size = New System.Drawing.Size(144, 16)
        Me.radSingle.TabIndex = 0
        Me.radSingle.Text = "Single Sweep"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'grpTriggerMode
        '
        Me.grpTriggerMode.Controls.AddRange(New System.Windows.Forms.Control() {Me.radRepeat, Me.radSingle})
        Me.grpTriggerMode.Location = New System.Drawing.Point(8, 40)
        Me.grpTriggerMode.Name = "grpTriggerMode"
        Me.grpTriggerMode.Size = New System.Drawing.Size(184, 104)
        Me.grpTriggerMode.TabIndex = 0
        Me.grpTriggerMode.TabStop = False
        Me.grpTriggerMode.Text = "Trigger Mode"
        '
        'radRepeat
        '
        Me.radRepeat.BackColor = System.Drawing.Color.Transparent
        Me.radRepeat.Location = New System.Drawing.Point(16, 64)
        Me.radRepeat.Name = "radRepeat"
        Me.radRepeat.Size = New System.Drawing.Size(144, 16)
        Me.radRepeat.TabIndex = 1
        Me.radRepeat.Text = "Repeat Sweep"
        '
        'BtnDefaults
        '
        Me.BtnDefaults.Location = New System.Drawing.Point(104, 336)
        Me.BtnDefaults.Name = "BtnDefaults"
        Me.BtnDefaults.Size = New System.Drawing.Size(80, 32)
        Me.BtnDefaults.TabIndex = 2
        Me.BtnDefaults.Tag = "radLenSpecify,chkPortEnabled,btnOk,btnOk"
        Me.BtnDefaults.Text = "&Restore Defaults"
        '
        'ucTrigger
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpTriggerMode, Me.btnClose, Me.BtnDefaults})
        Me.Name = "ucTrigger"
        Me.grpTriggerMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
