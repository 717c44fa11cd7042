Partial Class ucWavelengthMeter
    Inherits ODAPanel

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents picWavelengthMeter As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucWavelengthMeter))
        Me.btnOK = New System.Windows.Forms.Button
        Me.picWavelengthMeter = New System.Windows.Forms.PictureBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblWavelengthMeter = New System.Windows.Forms.Label
        Me.txtDetected = New System.Windows.Forms.TextBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblGPIB = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblPreset = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(16, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&Close"
        '
        'picWavelengthMeter
        '
        Me.picWavelengthMeter.Location = New System.Drawing.Point(8, 48)
        Me.picWavelengthMeter.Name = "picWavelengthMeter"
        Me.picWavelengthMeter.Size = New System.Drawing.Size(184, 72)
        Me.picWavelengthMeter.TabIndex = 8
        Me.picWavelengthMeter.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(175, 66)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Red
        '
        'lblWavelengthMeter
        '
        Me.lblWavelengthMeter.Location = New System.Drawing.Point(8, 128)
        Me.lblWavelengthMeter.Name = "lblWavelengthMeter"
        Me.lblWavelengthMeter.Size = New System.Drawing.Size(160, 56)
        Me.lblWavelengthMeter.TabIndex = 9
        Me.lblWavelengthMeter.Text = "Connect an Agilent 86122 Multi-Wavelength Meter for measurements with improved wa" & _
            "velength accuracy."
        '
        'txtDetected
        '
        Me.txtDetected.Location = New System.Drawing.Point(96, 200)
        Me.txtDetected.Name = "txtDetected"
        Me.txtDetected.ReadOnly = True
        Me.txtDetected.Size = New System.Drawing.Size(80, 20)
        Me.txtDetected.TabIndex = 10
        Me.txtDetected.TabStop = False
        Me.txtDetected.Text = "Not Detected"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 200)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(80, 24)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGPIB
        '
        Me.lblGPIB.Location = New System.Drawing.Point(8, 232)
        Me.lblGPIB.Name = "lblGPIB"
        Me.lblGPIB.Size = New System.Drawing.Size(80, 24)
        Me.lblGPIB.TabIndex = 13
        Me.lblGPIB.Text = "GPIB Address:"
        Me.lblGPIB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(96, 232)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        Me.txtAddress.Size = New System.Drawing.Size(80, 20)
        Me.txtAddress.TabIndex = 12
        Me.txtAddress.TabStop = False
        Me.txtAddress.Text = "10"
        Me.txtAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPreset
        '
        Me.lblPreset.Location = New System.Drawing.Point(8, 272)
        Me.lblPreset.Name = "lblPreset"
        Me.lblPreset.Size = New System.Drawing.Size(176, 32)
        Me.lblPreset.TabIndex = 14
        Me.lblPreset.Text = "Connect the 86122 and perform a preset to detect the device."
        '
        'ucWavelengthMeter
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPreset, Me.lblGPIB, Me.txtAddress, Me.lblStatus, Me.txtDetected, Me.lblWavelengthMeter, Me.btnOK, Me.picWavelengthMeter})
        Me.Name = "ucWavelengthMeter"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblWavelengthMeter As System.Windows.Forms.Label
    Friend WithEvents txtDetected As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblGPIB As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblPreset As System.Windows.Forms.Label

End Class
