<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCurveFit
    Inherits ODAPanel

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.pnlAlgorithm = New System.Windows.Forms.Panel()
        Me.txtEquation = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkOrigTrace = New System.Windows.Forms.CheckBox()
        Me.lblTBar1Value = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbAlgorithm = New System.Windows.Forms.ComboBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlAlgorithm.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 208)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(168, 56)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Visible = False
        '
        'pnlAlgorithm
        '
        Me.pnlAlgorithm.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtEquation, Me.Label3, Me.Label5, Me.lblDesc, Me.chkOrigTrace, Me.lblTBar1Value, Me.Label1, Me.cmbAlgorithm})
        Me.pnlAlgorithm.Location = New System.Drawing.Point(8, 64)
        Me.pnlAlgorithm.Name = "pnlAlgorithm"
        Me.pnlAlgorithm.Size = New System.Drawing.Size(184, 288)
        Me.pnlAlgorithm.TabIndex = 0
        '
        'txtEquation
        '
        Me.txtEquation.BackColor = System.Drawing.SystemColors.Control
        Me.txtEquation.Location = New System.Drawing.Point(8, 80)
        Me.txtEquation.Multiline = True
        Me.txtEquation.Name = "txtEquation"
        Me.txtEquation.ReadOnly = True
        Me.txtEquation.Size = New System.Drawing.Size(168, 184)
        Me.txtEquation.TabIndex = 6
        Me.txtEquation.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Equation:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 24)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Description:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Visible = False
        '
        'chkOrigTrace
        '
        Me.chkOrigTrace.BackColor = System.Drawing.Color.Transparent
        Me.chkOrigTrace.Location = New System.Drawing.Point(8, 40)
        Me.chkOrigTrace.Name = "chkOrigTrace"
        Me.chkOrigTrace.Size = New System.Drawing.Size(160, 16)
        Me.chkOrigTrace.TabIndex = 3
        Me.chkOrigTrace.Text = "&Hide Original Trace"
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Algorithm:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(16, 340)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 32)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'chkEnabled
        '
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Location = New System.Drawing.Point(8, 8)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(160, 16)
        Me.chkEnabled.TabIndex = 0
        Me.chkEnabled.Text = "&Enable Curve Fit"
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkEnabled})
        Me.Panel1.Location = New System.Drawing.Point(8, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 32)
        Me.Panel1.TabIndex = 3
        '
        'ucCurveFit
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnClose, Me.pnlAlgorithm, Me.Panel1})
        Me.Name = "ucCurveFit"
        Me.pnlAlgorithm.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlAlgorithm As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Protected WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents chkOrigTrace As System.Windows.Forms.CheckBox
    Friend WithEvents lblTBar1Value As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtEquation As System.Windows.Forms.TextBox
End Class
