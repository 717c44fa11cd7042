Partial Class frmHelpAbout
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblBuildNumber As System.Windows.Forms.Label
    Friend WithEvents lnkODAWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBuild As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlVersionInfo As System.Windows.Forms.Panel
    Friend WithEvents lblComputerName As System.Windows.Forms.Label
    Friend WithEvents lblComputerNameValue As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblBuildNumber = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblBuild = New System.Windows.Forms.Label()
        Me.lblComputerName = New System.Windows.Forms.Label()
        Me.lblComputerNameValue = New System.Windows.Forms.Label()
        Me.pnlVersionInfo = New System.Windows.Forms.Panel()
        Me.lnkODAWebSite = New System.Windows.Forms.LinkLabel()
        Me.pnlVersionInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(24, 24)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(184, 88)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Instrument Description"
        '
        'lblBuildNumber
        '
        Me.lblBuildNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblBuildNumber.Location = New System.Drawing.Point(96, 8)
        Me.lblBuildNumber.Name = "lblBuildNumber"
        Me.lblBuildNumber.Size = New System.Drawing.Size(128, 24)
        Me.lblBuildNumber.TabIndex = 0
        Me.lblBuildNumber.Text = "0.0.0.0"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(184, 216)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 40)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        '
        'lblBuild
        '
        Me.lblBuild.BackColor = System.Drawing.Color.Transparent
        Me.lblBuild.Location = New System.Drawing.Point(8, 8)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(64, 24)
        Me.lblBuild.TabIndex = 0
        Me.lblBuild.Text = "Version:"
        '
        'lblComputerName
        '
        Me.lblComputerName.BackColor = System.Drawing.Color.Transparent
        Me.lblComputerName.Location = New System.Drawing.Point(8, 32)
        Me.lblComputerName.Name = "lblComputerName"
        Me.lblComputerName.Size = New System.Drawing.Size(96, 24)
        Me.lblComputerName.TabIndex = 4
        Me.lblComputerName.Text = "Computer Name:"
        '
        'lblComputerNameValue
        '
        Me.lblComputerNameValue.BackColor = System.Drawing.Color.Transparent
        Me.lblComputerNameValue.Location = New System.Drawing.Point(96, 32)
        Me.lblComputerNameValue.Name = "lblComputerNameValue"
        Me.lblComputerNameValue.Size = New System.Drawing.Size(128, 24)
        Me.lblComputerNameValue.TabIndex = 3
        Me.lblComputerNameValue.Text = "ComputerName"
        '
        'pnlVersionInfo
        '
        Me.pnlVersionInfo.BackColor = System.Drawing.Color.White
        Me.pnlVersionInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlVersionInfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblBuildNumber, Me.lblComputerNameValue, Me.lblComputerName, Me.lblBuild})
        Me.pnlVersionInfo.Location = New System.Drawing.Point(8, 144)
        Me.pnlVersionInfo.Name = "pnlVersionInfo"
        Me.pnlVersionInfo.Size = New System.Drawing.Size(248, 56)
        Me.pnlVersionInfo.TabIndex = 5
        '
        'lnkODAWebSite
        '
        Me.lnkODAWebSite.AutoSize = True
        Me.lnkODAWebSite.BackColor = System.Drawing.Color.Transparent
        Me.lnkODAWebSite.Location = New System.Drawing.Point(16, 120)
        Me.lnkODAWebSite.Name = "lnkODAWebSite"
        Me.lnkODAWebSite.Size = New System.Drawing.Size(74, 13)
        Me.lnkODAWebSite.TabIndex = 6
        Me.lnkODAWebSite.TabStop = True
        Me.lnkODAWebSite.Text = "Web Site Link"
        '
        'frmHelpAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(266, 264)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkODAWebSite, Me.pnlVersionInfo, Me.btnClose, Me.lblDescription})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpAbout"
        Me.ShowInTaskbar = False
        Me.Text = "About Agilent 86038A - ODA"
        Me.pnlVersionInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
