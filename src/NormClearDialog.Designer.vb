Partial Class NormClearDialog

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents chkGDIL2 As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(NormClearDialog))
        Me.chkModBias = New System.Windows.Forms.CheckBox
        Me.chkGDIL1 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkGDIL2 = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkPDA2 = New System.Windows.Forms.CheckBox
        Me.chkPDA1 = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkModBias
        '
        Me.chkModBias.Location = New System.Drawing.Point(24, 40)
        Me.chkModBias.Name = "chkModBias"
        Me.chkModBias.Size = New System.Drawing.Size(152, 24)
        Me.chkModBias.TabIndex = 1
        Me.chkModBias.Text = "Modulator Bias Value"
        '
        'chkGDIL1
        '
        Me.chkGDIL1.Checked = True
        Me.chkGDIL1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGDIL1.Location = New System.Drawing.Point(16, 16)
        Me.chkGDIL1.Name = "chkGDIL1"
        Me.chkGDIL1.Size = New System.Drawing.Size(144, 24)
        Me.chkGDIL1.TabIndex = 0
        Me.chkGDIL1.Text = "Port 1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkGDIL2, Me.chkGDIL1})
        Me.GroupBox1.Location = New System.Drawing.Point(16, 168)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 80)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GD && Gain/Loss Offsets"
        '
        'chkGDIL2
        '
        Me.chkGDIL2.Checked = True
        Me.chkGDIL2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGDIL2.Location = New System.Drawing.Point(16, 48)
        Me.chkGDIL2.Name = "chkGDIL2"
        Me.chkGDIL2.Size = New System.Drawing.Size(144, 24)
        Me.chkGDIL2.TabIndex = 1
        Me.chkGDIL2.Text = "Port 2"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(152, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 32)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 32)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select items to clear:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkPDA2, Me.chkPDA1})
        Me.GroupBox2.Location = New System.Drawing.Point(16, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 80)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Phase Dynamic Accuracy"
        '
        'chkPDA2
        '
        Me.chkPDA2.Checked = True
        Me.chkPDA2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPDA2.Location = New System.Drawing.Point(16, 48)
        Me.chkPDA2.Name = "chkPDA2"
        Me.chkPDA2.Size = New System.Drawing.Size(144, 24)
        Me.chkPDA2.TabIndex = 1
        Me.chkPDA2.Text = "Port 2"
        '
        'chkPDA1
        '
        Me.chkPDA1.Checked = True
        Me.chkPDA1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPDA1.Location = New System.Drawing.Point(16, 16)
        Me.chkPDA1.Name = "chkPDA1"
        Me.chkPDA1.Size = New System.Drawing.Size(144, 24)
        Me.chkPDA1.TabIndex = 0
        Me.chkPDA1.Text = "Port 1"
        '
        'NormClearDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(232, 312)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me.Label1, Me.btnOK, Me.btnCancel, Me.GroupBox1, Me.chkModBias})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NormClearDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clear Normalization"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkModBias As System.Windows.Forms.CheckBox
    Friend WithEvents chkGDIL1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPDA1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPDA2 As System.Windows.Forms.CheckBox

End Class
