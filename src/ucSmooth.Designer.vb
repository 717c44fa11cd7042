Partial Class ucSmooth
    Inherits ODAPanel

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents lblTBar1 As System.Windows.Forms.Label
    Friend WithEvents lblDescCaption As System.Windows.Forms.Label
    Friend WithEvents pnlAlgorithm As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents lblDesc As System.Windows.Forms.Label

    Friend WithEvents cmbAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents chkOrigTrace As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblTBar1Value As System.Windows.Forms.Label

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
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer.
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDescCaption = New System.Windows.Forms.Label
        Me.cmbAlgorithm = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.TBar1 = New System.Windows.Forms.TrackBar
        Me.lblTBar1Value = New System.Windows.Forms.Label
        Me.pnlAlgorithm = New System.Windows.Forms.Panel
        Me.lblDesc = New System.Windows.Forms.Label
        Me.chkOrigTrace = New System.Windows.Forms.CheckBox
        Me.lblTBar1 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.TBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAlgorithm.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescCaption
        '
        Me.lblDescCaption.Location = New System.Drawing.Point(8, 144)
        Me.lblDescCaption.Name = "lblDescCaption"
        Me.lblDescCaption.Size = New System.Drawing.Size(64, 24)
        Me.lblDescCaption.TabIndex = 4
        Me.lblDescCaption.Text = "Description:"
        Me.lblDescCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbAlgorithm
        '
        Me.cmbAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAlgorithm.DropDownWidth = 104
        Me.cmbAlgorithm.Location = New System.Drawing.Point(72, 8)
        Me.cmbAlgorithm.Name = "cmbAlgorithm"
        Me.cmbAlgorithm.Size = New System.Drawing.Size(104, 21)
        Me.cmbAlgorithm.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Algorithm:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkEnabled})
        Me.Panel1.Location = New System.Drawing.Point(8, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 40)
        Me.Panel1.TabIndex = 3
        '
        'chkEnabled
        '
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Location = New System.Drawing.Point(8, 16)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(160, 16)
        Me.chkEnabled.TabIndex = 0
        Me.chkEnabled.Text = "&Enable Smoothing"
        '
        'TBar1
        '
        Me.TBar1.LargeChange = 4
        Me.TBar1.Location = New System.Drawing.Point(64, 48)
        Me.TBar1.Maximum = 24
        Me.TBar1.Name = "TBar1"
        Me.TBar1.Size = New System.Drawing.Size(112, 45)
        Me.TBar1.TabIndex = 2
        Me.TBar1.TickFrequency = 4
        Me.TBar1.Value = 6
        '
        'lblTBar1Value
        '
        Me.lblTBar1Value.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBar1Value.Location = New System.Drawing.Point(8, 64)
        Me.lblTBar1Value.Name = "lblTBar1Value"
        Me.lblTBar1Value.Size = New System.Drawing.Size(48, 24)
        Me.lblTBar1Value.TabIndex = 5
        Me.lblTBar1Value.Text = "n points"
        Me.lblTBar1Value.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAlgorithm
        '
        Me.pnlAlgorithm.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDescCaption, Me.lblDesc, Me.chkOrigTrace, Me.TBar1, Me.lblTBar1Value, Me.lblTBar1, Me.Label1, Me.cmbAlgorithm})
        Me.pnlAlgorithm.Location = New System.Drawing.Point(8, 80)
        Me.pnlAlgorithm.Name = "pnlAlgorithm"
        Me.pnlAlgorithm.Size = New System.Drawing.Size(184, 248)
        Me.pnlAlgorithm.TabIndex = 0
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 168)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(168, 72)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Averages together an ODD number of consecutive data points centered on each eleme" & _
        "nt in the original trace"
        '
        'chkOrigTrace
        '
        Me.chkOrigTrace.BackColor = System.Drawing.Color.Transparent
        Me.chkOrigTrace.Location = New System.Drawing.Point(8, 112)
        Me.chkOrigTrace.Name = "chkOrigTrace"
        Me.chkOrigTrace.Size = New System.Drawing.Size(160, 16)
        Me.chkOrigTrace.TabIndex = 3
        Me.chkOrigTrace.Text = "&Hide Original Trace"
        '
        'lblTBar1
        '
        Me.lblTBar1.Location = New System.Drawing.Point(8, 48)
        Me.lblTBar1.Name = "lblTBar1"
        Me.lblTBar1.Size = New System.Drawing.Size(64, 24)
        Me.lblTBar1.TabIndex = 5
        Me.lblTBar1.Text = "Window:"
        Me.lblTBar1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(16, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 32)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'ucSmooth
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1, Me.pnlAlgorithm, Me.btnClose})
        Me.Name = "ucSmooth"
        Me.Panel1.ResumeLayout(False)
        CType(Me.TBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAlgorithm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
