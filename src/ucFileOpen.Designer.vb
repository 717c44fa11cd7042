<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
partial class ucFileOpen
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnRecall As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FileListBox1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents pnlFile As System.Windows.Forms.Panel
    Friend WithEvents pnlDrive As System.Windows.Forms.Panel
    Friend WithEvents DriveListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Friend WithEvents DirListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Friend WithEvents pnlFolder As System.Windows.Forms.Panel
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblDrive As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTips As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPath As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnRecall = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.FileListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.pnlFile = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlFolder = New System.Windows.Forms.Panel
        Me.DirListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.lblFolder = New System.Windows.Forms.Label
        Me.pnlDrive = New System.Windows.Forms.Panel
        Me.lblDrive = New System.Windows.Forms.Label
        Me.DriveListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
        Me.lblCurrentPath = New System.Windows.Forms.Label
        Me.lblTips = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnlBody.SuspendLayout()
        Me.pnlFile.SuspendLayout()
        Me.pnlFolder.SuspendLayout()
        Me.pnlDrive.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRecall
        '
        Me.btnRecall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRecall.Location = New System.Drawing.Point(12, 332)
        Me.btnRecall.Name = "btnRecall"
        Me.btnRecall.Size = New System.Drawing.Size(72, 28)
        Me.btnRecall.TabIndex = 1
        Me.btnRecall.Text = "&Recall"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(92, 332)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'FileListBox1
        '
        Me.FileListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FileListBox1.IntegralHeight = False
        Me.FileListBox1.Location = New System.Drawing.Point(8, 28)
        Me.FileListBox1.Name = "FileListBox1"
        Me.FileListBox1.Pattern = "*.oda"
        Me.FileListBox1.Size = New System.Drawing.Size(144, 204)
        Me.FileListBox1.TabIndex = 0
        '
        'pnlBody
        '
        Me.pnlBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBody.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlFile, Me.pnlFolder, Me.pnlDrive})
        Me.pnlBody.Location = New System.Drawing.Point(8, 48)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(516, 240)
        Me.pnlBody.TabIndex = 0
        '
        'pnlFile
        '
        Me.pnlFile.Controls.AddRange(New System.Windows.Forms.Control() {Me.FileListBox1, Me.Label1})
        Me.pnlFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFile.Location = New System.Drawing.Point(356, 0)
        Me.pnlFile.Name = "pnlFile"
        Me.pnlFile.Size = New System.Drawing.Size(160, 240)
        Me.pnlFile.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlFolder
        '
        Me.pnlFolder.Controls.AddRange(New System.Windows.Forms.Control() {Me.DirListBox1, Me.lblFolder})
        Me.pnlFolder.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFolder.Location = New System.Drawing.Point(188, 0)
        Me.pnlFolder.Name = "pnlFolder"
        Me.pnlFolder.Size = New System.Drawing.Size(168, 240)
        Me.pnlFolder.TabIndex = 1
        '
        'DirListBox1
        '
        Me.DirListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DirListBox1.IntegralHeight = False
        Me.DirListBox1.Location = New System.Drawing.Point(8, 28)
        Me.DirListBox1.Name = "DirListBox1"
        Me.DirListBox1.Size = New System.Drawing.Size(152, 204)
        Me.DirListBox1.TabIndex = 0
        '
        'lblFolder
        '
        Me.lblFolder.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(168, 20)
        Me.lblFolder.TabIndex = 1
        Me.lblFolder.Text = "Folder:"
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDrive
        '
        Me.pnlDrive.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDrive, Me.DriveListBox1})
        Me.pnlDrive.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDrive.Name = "pnlDrive"
        Me.pnlDrive.Size = New System.Drawing.Size(188, 240)
        Me.pnlDrive.TabIndex = 0
        '
        'lblDrive
        '
        Me.lblDrive.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDrive.Name = "lblDrive"
        Me.lblDrive.Size = New System.Drawing.Size(188, 20)
        Me.lblDrive.TabIndex = 0
        Me.lblDrive.Text = "Drive:"
        Me.lblDrive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DriveListBox1
        '
        Me.DriveListBox1.Location = New System.Drawing.Point(4, 28)
        Me.DriveListBox1.Name = "DriveListBox1"
        Me.DriveListBox1.Size = New System.Drawing.Size(180, 21)
        Me.DriveListBox1.TabIndex = 0
        '
        'lblCurrentPath
        '
        Me.lblCurrentPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentPath.Location = New System.Drawing.Point(8, 300)
        Me.lblCurrentPath.Name = "lblCurrentPath"
        Me.lblCurrentPath.Size = New System.Drawing.Size(516, 20)
        Me.lblCurrentPath.TabIndex = 7
        Me.lblCurrentPath.Text = "Directory"
        Me.lblCurrentPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTips
        '
        Me.lblTips.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTips.Location = New System.Drawing.Point(184, 332)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.Size = New System.Drawing.Size(340, 16)
        Me.lblTips.TabIndex = 8
        Me.lblTips.Text = "Press Left or Right to move between File, Folder, and Drive Areas"
        Me.lblTips.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(184, 352)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(340, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Press Up or Down to scroll through files or directories"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucFileOpen
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.lblTips, Me.lblCurrentPath, Me.pnlBody, Me.btnRecall, Me.btnCancel})
        Me.Name = "ucFileOpen"
        Me.Size = New System.Drawing.Size(532, 384)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlFile.ResumeLayout(False)
        Me.pnlFolder.ResumeLayout(False)
        Me.pnlDrive.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
