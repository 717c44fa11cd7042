Partial Class ucConfig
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucConfig))
        Me.btnOK = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkLowPower = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpWarnings = New System.Windows.Forms.GroupBox
        Me.grpHeater = New System.Windows.Forms.GroupBox
        Me.lblHeaterDescription = New System.Windows.Forms.Label
        Me.btnHeaterSetPoint = New System.Windows.Forms.Button
        Me.grpWarnings.SuspendLayout()
        Me.grpHeater.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(16, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&Close"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(175, 66)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Red
        '
        'chkLowPower
        '
        Me.chkLowPower.BackColor = System.Drawing.Color.Transparent
        Me.chkLowPower.Location = New System.Drawing.Point(16, 24)
        Me.chkLowPower.Name = "chkLowPower"
        Me.chkLowPower.Size = New System.Drawing.Size(160, 24)
        Me.chkLowPower.TabIndex = 0
        Me.chkLowPower.Text = "Show low power warnings"
        Me.ToolTip1.SetToolTip(Me.chkLowPower, "A warning message appears when received power is below a certain level.  Componen" & _
                "ts with a narrow pass-band should uncheck this setting.")
        '
        'grpWarnings
        '
        Me.grpWarnings.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkLowPower})
        Me.grpWarnings.Location = New System.Drawing.Point(8, 192)
        Me.grpWarnings.Name = "grpWarnings"
        Me.grpWarnings.Size = New System.Drawing.Size(184, 64)
        Me.grpWarnings.TabIndex = 1
        Me.grpWarnings.TabStop = False
        Me.grpWarnings.Text = "Optional Warning Notifications"
        '
        'grpHeater
        '
        Me.grpHeater.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblHeaterDescription, Me.btnHeaterSetPoint})
        Me.grpHeater.Location = New System.Drawing.Point(8, 48)
        Me.grpHeater.Name = "grpHeater"
        Me.grpHeater.Size = New System.Drawing.Size(184, 128)
        Me.grpHeater.TabIndex = 0
        Me.grpHeater.TabStop = False
        Me.grpHeater.Text = "Optical Testset Heater"
        '
        'lblHeaterDescription
        '
        Me.lblHeaterDescription.Location = New System.Drawing.Point(16, 24)
        Me.lblHeaterDescription.Name = "lblHeaterDescription"
        Me.lblHeaterDescription.Size = New System.Drawing.Size(152, 56)
        Me.lblHeaterDescription.TabIndex = 3
        Me.lblHeaterDescription.Text = "Generate a new heater set point if there has been a dramatic change in operating " & _
            "temperature."
        '
        'btnHeaterSetPoint
        '
        Me.btnHeaterSetPoint.Location = New System.Drawing.Point(16, 88)
        Me.btnHeaterSetPoint.Name = "btnHeaterSetPoint"
        Me.btnHeaterSetPoint.Size = New System.Drawing.Size(152, 24)
        Me.btnHeaterSetPoint.TabIndex = 0
        Me.btnHeaterSetPoint.Text = "New Heater Set Point"
        '
        'ucConfig
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpHeater, Me.grpWarnings, Me.btnOK})
        Me.Name = "ucConfig"
        Me.grpWarnings.ResumeLayout(False)
        Me.grpHeater.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpWarnings As System.Windows.Forms.GroupBox
    Friend WithEvents grpHeater As System.Windows.Forms.GroupBox
    Friend WithEvents btnHeaterSetPoint As System.Windows.Forms.Button
    Friend WithEvents lblHeaterDescription As System.Windows.Forms.Label
    Friend WithEvents chkLowPower As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
