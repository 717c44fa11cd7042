Partial Class ucFileSave
    Inherits ODAPanel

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

    Friend WithEvents FileListBox1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlFolder As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlFile As System.Windows.Forms.Panel
    Friend WithEvents pnlDrive As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents DriveListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
    Friend WithEvents DirListBox1 As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblDrive As System.Windows.Forms.Label
    Friend WithEvents btnDeleteFolder As System.Windows.Forms.Button
    Friend WithEvents lblCurrentPath As System.Windows.Forms.Label
    Friend WithEvents lblTips As System.Windows.Forms.Label
    Friend WithEvents btnNewFolder As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDefinedFilename As System.Windows.Forms.Label
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FileListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.pnlFile = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlFolder = New System.Windows.Forms.Panel()
        Me.DirListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.pnlDrive = New System.Windows.Forms.Panel()
        Me.lblDrive = New System.Windows.Forms.Label()
        Me.DriveListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.DriveListBox()
        Me.lblUserDefinedFilename = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnNewFolder = New System.Windows.Forms.Button()
        Me.btnDeleteFolder = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.lblCurrentPath = New System.Windows.Forms.Label()
        Me.lblTips = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlBody.SuspendLayout()
        Me.pnlFile.SuspendLayout()
        Me.pnlFolder.SuspendLayout()
        Me.pnlDrive.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(12, 336)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 28)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(108, 336)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 28)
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
        Me.FileListBox1.Pattern = "*.*"
        Me.FileListBox1.Size = New System.Drawing.Size(144, 208)
        Me.FileListBox1.TabIndex = 0
        '
        'pnlBody
        '
        Me.pnlBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBody.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlFile, Me.pnlFolder, Me.pnlDrive})
        Me.pnlBody.Location = New System.Drawing.Point(8, 36)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(516, 244)
        Me.pnlBody.TabIndex = 0
        '
        'pnlFile
        '
        Me.pnlFile.Controls.AddRange(New System.Windows.Forms.Control() {Me.FileListBox1, Me.Label1})
        Me.pnlFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFile.Location = New System.Drawing.Point(356, 0)
        Me.pnlFile.Name = "pnlFile"
        Me.pnlFile.Size = New System.Drawing.Size(160, 244)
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
        Me.pnlFolder.Size = New System.Drawing.Size(168, 244)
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
        Me.DirListBox1.Size = New System.Drawing.Size(152, 208)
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
        Me.pnlDrive.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDrive, Me.DriveListBox1, Me.lblUserDefinedFilename, Me.txtFileName, Me.btnNewFolder, Me.btnDeleteFolder, Me.BtnDelete})
        Me.pnlDrive.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDrive.Name = "pnlDrive"
        Me.pnlDrive.Size = New System.Drawing.Size(188, 244)
        Me.pnlDrive.TabIndex = 0
        '
        'lblDrive
        '
        Me.lblDrive.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDrive.Name = "lblDrive"
        Me.lblDrive.Size = New System.Drawing.Size(188, 20)
        Me.lblDrive.TabIndex = 1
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
        'lblUserDefinedFilename
        '
        Me.lblUserDefinedFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUserDefinedFilename.Location = New System.Drawing.Point(8, 196)
        Me.lblUserDefinedFilename.Name = "lblUserDefinedFilename"
        Me.lblUserDefinedFilename.Size = New System.Drawing.Size(160, 16)
        Me.lblUserDefinedFilename.TabIndex = 11
        Me.lblUserDefinedFilename.Text = "File Name:"
        Me.lblUserDefinedFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(8, 216)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(172, 20)
        Me.txtFileName.TabIndex = 4
        Me.txtFileName.Text = ""
        '
        'btnNewFolder
        '
        Me.btnNewFolder.Location = New System.Drawing.Point(12, 64)
        Me.btnNewFolder.Name = "btnNewFolder"
        Me.btnNewFolder.Size = New System.Drawing.Size(92, 24)
        Me.btnNewFolder.TabIndex = 1
        Me.btnNewFolder.Text = "New Folder"
        '
        'btnDeleteFolder
        '
        Me.btnDeleteFolder.Location = New System.Drawing.Point(12, 96)
        Me.btnDeleteFolder.Name = "btnDeleteFolder"
        Me.btnDeleteFolder.Size = New System.Drawing.Size(92, 24)
        Me.btnDeleteFolder.TabIndex = 2
        Me.btnDeleteFolder.Text = "Delete Folder"
        '
        'BtnDelete
        '
        Me.BtnDelete.Location = New System.Drawing.Point(12, 128)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(92, 24)
        Me.BtnDelete.TabIndex = 3
        Me.BtnDelete.Text = "Delete File"
        '
        'lblCurrentPath
        '
        Me.lblCurrentPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentPath.Location = New System.Drawing.Point(8, 296)
        Me.lblCurrentPath.Name = "lblCurrentPath"
        Me.lblCurrentPath.Size = New System.Drawing.Size(516, 20)
        Me.lblCurrentPath.TabIndex = 7
        Me.lblCurrentPath.Text = "Directory"
        Me.lblCurrentPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTips
        '
        Me.lblTips.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTips.Location = New System.Drawing.Point(196, 336)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.Size = New System.Drawing.Size(336, 16)
        Me.lblTips.TabIndex = 8
        Me.lblTips.Text = "Press Left or Right to move between File, Folder, and Drive Areas"
        Me.lblTips.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(196, 356)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(336, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Press Up or Down to scroll through files or directories"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucFileSave
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.lblTips, Me.lblCurrentPath, Me.pnlBody, Me.btnSave, Me.btnCancel})
        Me.Name = "ucFileSave"
        Me.Size = New System.Drawing.Size(532, 388)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlFile.ResumeLayout(False)
        Me.pnlFolder.ResumeLayout(False)
        Me.pnlDrive.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
