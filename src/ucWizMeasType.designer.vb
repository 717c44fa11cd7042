<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWizMeasType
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucWizMeasType))
        Me.ilstSmallMessageType = New System.Windows.Forms.ImageList(Me.components)
        Me.grpMeasType = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblLoss = New System.Windows.Forms.Label
        Me.picSteppedPol = New System.Windows.Forms.PictureBox
        Me.picStepped = New System.Windows.Forms.PictureBox
        Me.picSwept = New System.Windows.Forms.PictureBox
        Me.radAllStepped = New System.Windows.Forms.RadioButton
        Me.radGDStepped = New System.Windows.Forms.RadioButton
        Me.radGDSwept = New System.Windows.Forms.RadioButton
        Me.btnDiscardExit = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.lblNotePolScan = New System.Windows.Forms.Label
        Me.grpMeasType.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilstSmallMessageType
        '
        Me.ilstSmallMessageType.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSmallMessageType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSmallMessageType.TransparentColor = System.Drawing.Color.Transparent
        '
        'grpMeasType
        '
        Me.grpMeasType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpMeasType.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblNotePolScan, Me.Label1, Me.lblLoss, Me.picSteppedPol, Me.picStepped, Me.picSwept, Me.radAllStepped, Me.radGDStepped, Me.radGDSwept})
        Me.grpMeasType.Location = New System.Drawing.Point(16, 48)
        Me.grpMeasType.Name = "grpMeasType"
        Me.grpMeasType.Size = New System.Drawing.Size(648, 312)
        Me.grpMeasType.TabIndex = 0
        Me.grpMeasType.TabStop = False
        Me.grpMeasType.Text = "Dispersion Measurement Type"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Gain/Loss is always measured"
        '
        'lblLoss
        '
        Me.lblLoss.Location = New System.Drawing.Point(24, 136)
        Me.lblLoss.Name = "lblLoss"
        Me.lblLoss.Size = New System.Drawing.Size(144, 16)
        Me.lblLoss.TabIndex = 18
        Me.lblLoss.Text = "Notes:"
        '
        'picSteppedPol
        '
        Me.picSteppedPol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSteppedPol.Image = CType(resources.GetObject("picSteppedPol.Image"), System.Drawing.Bitmap)
        Me.picSteppedPol.Location = New System.Drawing.Point(312, 40)
        Me.picSteppedPol.Name = "picSteppedPol"
        Me.picSteppedPol.Size = New System.Drawing.Size(297, 267)
        Me.picSteppedPol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSteppedPol.TabIndex = 17
        Me.picSteppedPol.TabStop = False
        '
        'picStepped
        '
        Me.picStepped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picStepped.Image = CType(resources.GetObject("picStepped.Image"), System.Drawing.Bitmap)
        Me.picStepped.Location = New System.Drawing.Point(304, 32)
        Me.picStepped.Name = "picStepped"
        Me.picStepped.Size = New System.Drawing.Size(297, 267)
        Me.picStepped.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picStepped.TabIndex = 16
        Me.picStepped.TabStop = False
        '
        'picSwept
        '
        Me.picSwept.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSwept.Image = CType(resources.GetObject("picSwept.Image"), System.Drawing.Bitmap)
        Me.picSwept.Location = New System.Drawing.Point(296, 21)
        Me.picSwept.Name = "picSwept"
        Me.picSwept.Size = New System.Drawing.Size(297, 267)
        Me.picSwept.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSwept.TabIndex = 15
        Me.picSwept.TabStop = False
        '
        'radAllStepped
        '
        Me.radAllStepped.BackColor = System.Drawing.Color.Transparent
        Me.radAllStepped.Location = New System.Drawing.Point(24, 96)
        Me.radAllStepped.Name = "radAllStepped"
        Me.radAllStepped.Size = New System.Drawing.Size(248, 32)
        Me.radAllStepped.TabIndex = 2
        Me.radAllStepped.Text = "GD/CD + DGD/PDL Stepped"
        '
        'radGDStepped
        '
        Me.radGDStepped.BackColor = System.Drawing.Color.Transparent
        Me.radGDStepped.Location = New System.Drawing.Point(24, 64)
        Me.radGDStepped.Name = "radGDStepped"
        Me.radGDStepped.Size = New System.Drawing.Size(248, 24)
        Me.radGDStepped.TabIndex = 1
        Me.radGDStepped.Text = "GD/CD Stepped"
        '
        'radGDSwept
        '
        Me.radGDSwept.BackColor = System.Drawing.Color.Transparent
        Me.radGDSwept.Location = New System.Drawing.Point(24, 32)
        Me.radGDSwept.Name = "radGDSwept"
        Me.radGDSwept.Size = New System.Drawing.Size(248, 24)
        Me.radGDSwept.TabIndex = 0
        Me.radGDSwept.Text = "GD/CD Swept"
        '
        'btnDiscardExit
        '
        Me.btnDiscardExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDiscardExit.Location = New System.Drawing.Point(560, 376)
        Me.btnDiscardExit.Name = "btnDiscardExit"
        Me.btnDiscardExit.Size = New System.Drawing.Size(104, 32)
        Me.btnDiscardExit.TabIndex = 3
        Me.btnDiscardExit.Text = "&Cancel"
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(336, 376)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(104, 32)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "&Next >"
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.Location = New System.Drawing.Point(224, 376)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(104, 32)
        Me.btnPrevious.TabIndex = 1
        Me.btnPrevious.Text = "< &Previous"
        '
        'lblNotePolScan
        '
        Me.lblNotePolScan.Location = New System.Drawing.Point(32, 184)
        Me.lblNotePolScan.Name = "lblNotePolScan"
        Me.lblNotePolScan.Size = New System.Drawing.Size(160, 32)
        Me.lblNotePolScan.TabIndex = 21
        Me.lblNotePolScan.Text = "DGD/PDL measurements use polarization scanning"
        '
        'ucWizMeasType
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnPrevious, Me.btnNext, Me.btnDiscardExit, Me.grpMeasType})
        Me.Name = "ucWizMeasType"
        Me.Size = New System.Drawing.Size(680, 416)
        Me.grpMeasType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents picStepped As System.Windows.Forms.PictureBox
    Friend WithEvents picSteppedPol As System.Windows.Forms.PictureBox
    Friend WithEvents picSwept As System.Windows.Forms.PictureBox
    Friend WithEvents lblLoss As System.Windows.Forms.Label
    Friend WithEvents grpMeasType As System.Windows.Forms.GroupBox
    Friend WithEvents lblNotePolScan As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radAllStepped As System.Windows.Forms.RadioButton
    Friend WithEvents ilstSmallMessageType As System.Windows.Forms.ImageList
    Friend WithEvents radGDStepped As System.Windows.Forms.RadioButton
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnDiscardExit As System.Windows.Forms.Button
    Friend WithEvents radGDSwept As System.Windows.Forms.RadioButton
End Class
