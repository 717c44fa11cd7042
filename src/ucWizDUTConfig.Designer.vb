Partial Class ucWizDUTConfig
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    'Control overrides dispose to clean up the component list.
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
    Friend WithEvents lblParametersAffeted As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents ilstSmallMessageType As System.Windows.Forms.ImageList
    Friend WithEvents grpDUTConfig As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucWizDUTConfig))
        Me.ilstSmallMessageType = New System.Windows.Forms.ImageList(Me.components)
        Me.grpDUTConfig = New System.Windows.Forms.GroupBox
        Me.lblParametersAffeted = New System.Windows.Forms.Label
        Me.rad1In2Out = New System.Windows.Forms.RadioButton
        Me.pic2_2 = New System.Windows.Forms.PictureBox
        Me.pic1_2TR = New System.Windows.Forms.PictureBox
        Me.pic1_2 = New System.Windows.Forms.PictureBox
        Me.pic1_1 = New System.Windows.Forms.PictureBox
        Me.rad2In2Out = New System.Windows.Forms.RadioButton
        Me.rad1In2OutTR = New System.Windows.Forms.RadioButton
        Me.rad1In1Out = New System.Windows.Forms.RadioButton
        Me.btnDiscardExit = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.grpDUTConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilstSmallMessageType
        '
        Me.ilstSmallMessageType.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSmallMessageType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSmallMessageType.TransparentColor = System.Drawing.Color.Transparent
        '
        'grpDUTConfig
        '
        Me.grpDUTConfig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDUTConfig.Controls.AddRange(New System.Windows.Forms.Control() {Me.pic2_2, Me.pic1_2TR, Me.lblParametersAffeted, Me.rad1In2Out, Me.rad2In2Out, Me.rad1In2OutTR, Me.rad1In1Out, Me.pic1_2, Me.pic1_1})
        Me.grpDUTConfig.Location = New System.Drawing.Point(16, 40)
        Me.grpDUTConfig.Name = "grpDUTConfig"
        Me.grpDUTConfig.Size = New System.Drawing.Size(648, 328)
        Me.grpDUTConfig.TabIndex = 0
        Me.grpDUTConfig.TabStop = False
        Me.grpDUTConfig.Text = "Device Under Test Configuration"
        '
        'lblParametersAffeted
        '
        Me.lblParametersAffeted.Location = New System.Drawing.Point(16, 184)
        Me.lblParametersAffeted.Name = "lblParametersAffeted"
        Me.lblParametersAffeted.Size = New System.Drawing.Size(256, 88)
        Me.lblParametersAffeted.TabIndex = 10
        '
        'rad1In2Out
        '
        Me.rad1In2Out.BackColor = System.Drawing.Color.Transparent
        Me.rad1In2Out.Location = New System.Drawing.Point(32, 64)
        Me.rad1In2Out.Name = "rad1In2Out"
        Me.rad1In2Out.Size = New System.Drawing.Size(152, 24)
        Me.rad1In2Out.TabIndex = 1
        Me.rad1In2Out.Text = "Single input, dual output"
        '
        'pic2_2
        '
        Me.pic2_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic2_2.Image = CType(resources.GetObject("pic2_2.Image"), System.Drawing.Bitmap)
        Me.pic2_2.Location = New System.Drawing.Point(336, 16)
        Me.pic2_2.Name = "pic2_2"
        Me.pic2_2.Size = New System.Drawing.Size(302, 300)
        Me.pic2_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic2_2.TabIndex = 6
        Me.pic2_2.TabStop = False
        '
        'pic1_2TR
        '
        Me.pic1_2TR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic1_2TR.Image = CType(resources.GetObject("pic1_2TR.Image"), System.Drawing.Bitmap)
        Me.pic1_2TR.Location = New System.Drawing.Point(320, 16)
        Me.pic1_2TR.Name = "pic1_2TR"
        Me.pic1_2TR.Size = New System.Drawing.Size(302, 300)
        Me.pic1_2TR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic1_2TR.TabIndex = 5
        Me.pic1_2TR.TabStop = False
        '
        'pic1_2
        '
        Me.pic1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic1_2.Image = CType(resources.GetObject("pic1_2.Image"), System.Drawing.Bitmap)
        Me.pic1_2.Location = New System.Drawing.Point(304, 16)
        Me.pic1_2.Name = "pic1_2"
        Me.pic1_2.Size = New System.Drawing.Size(302, 300)
        Me.pic1_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic1_2.TabIndex = 4
        Me.pic1_2.TabStop = False
        '
        'pic1_1
        '
        Me.pic1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic1_1.Image = CType(resources.GetObject("pic1_1.Image"), System.Drawing.Bitmap)
        Me.pic1_1.Location = New System.Drawing.Point(288, 16)
        Me.pic1_1.Name = "pic1_1"
        Me.pic1_1.Size = New System.Drawing.Size(302, 300)
        Me.pic1_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic1_1.TabIndex = 3
        Me.pic1_1.TabStop = False
        '
        'rad2In2Out
        '
        Me.rad2In2Out.BackColor = System.Drawing.Color.Transparent
        Me.rad2In2Out.Location = New System.Drawing.Point(32, 144)
        Me.rad2In2Out.Name = "rad2In2Out"
        Me.rad2In2Out.Size = New System.Drawing.Size(152, 24)
        Me.rad2In2Out.TabIndex = 3
        Me.rad2In2Out.Text = "Dual input, dual output"
        '
        'rad1In2OutTR
        '
        Me.rad1In2OutTR.BackColor = System.Drawing.Color.Transparent
        Me.rad1In2OutTR.Location = New System.Drawing.Point(32, 96)
        Me.rad1In2OutTR.Name = "rad1In2OutTR"
        Me.rad1In2OutTR.Size = New System.Drawing.Size(152, 40)
        Me.rad1In2OutTR.TabIndex = 2
        Me.rad1In2OutTR.Text = "Single input, dual output (transmission + reflection)"
        '
        'rad1In1Out
        '
        Me.rad1In1Out.BackColor = System.Drawing.Color.Transparent
        Me.rad1In1Out.Location = New System.Drawing.Point(32, 24)
        Me.rad1In1Out.Name = "rad1In1Out"
        Me.rad1In1Out.Size = New System.Drawing.Size(160, 24)
        Me.rad1In1Out.TabIndex = 0
        Me.rad1In1Out.Text = "Single input, single output"
        '
        'btnDiscardExit
        '
        Me.btnDiscardExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDiscardExit.Location = New System.Drawing.Point(544, 376)
        Me.btnDiscardExit.Name = "btnDiscardExit"
        Me.btnDiscardExit.Size = New System.Drawing.Size(120, 32)
        Me.btnDiscardExit.TabIndex = 2
        Me.btnDiscardExit.Text = "&Cancel"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(288, 376)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(120, 32)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "&Next >"
        '
        'ucWizDUTConfig
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnNext, Me.btnDiscardExit, Me.grpDUTConfig})
        Me.Name = "ucWizDUTConfig"
        Me.Size = New System.Drawing.Size(680, 416)
        Me.grpDUTConfig.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDiscardExit As System.Windows.Forms.Button
    Friend WithEvents pic1_1 As System.Windows.Forms.PictureBox
    Friend WithEvents pic1_2 As System.Windows.Forms.PictureBox
    Friend WithEvents pic1_2TR As System.Windows.Forms.PictureBox
    Friend WithEvents pic2_2 As System.Windows.Forms.PictureBox
    Friend WithEvents rad1In1Out As System.Windows.Forms.RadioButton
    Friend WithEvents rad1In2Out As System.Windows.Forms.RadioButton
    Friend WithEvents rad1In2OutTR As System.Windows.Forms.RadioButton
    Friend WithEvents rad2In2Out As System.Windows.Forms.RadioButton
End Class
