Partial Class ucStatusLog
    Inherits ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtSummary = New System.Windows.Forms.TextBox
        Me.lvwStatusLog = New System.Windows.Forms.ListView
        Me.btnClear = New System.Windows.Forms.Button
        Me.ilstSmallMessageType = New System.Windows.Forms.ImageList(Me.components)
        Me.txtDetail = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpSelectedItem = New System.Windows.Forms.GroupBox
        Me.txtMessageType = New System.Windows.Forms.TextBox
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.lblHistory = New System.Windows.Forms.Label
        Me.pnlHistory = New System.Windows.Forms.Panel
        Me.lnkSave = New System.Windows.Forms.LinkLabel
        Me.grpSelectedItem.SuspendLayout()
        Me.pnlHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSummary
        '
        Me.txtSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSummary.Location = New System.Drawing.Point(8, 48)
        Me.txtSummary.Name = "txtSummary"
        Me.txtSummary.ReadOnly = True
        Me.txtSummary.Size = New System.Drawing.Size(452, 20)
        Me.txtSummary.TabIndex = 2
        Me.txtSummary.Text = "Summary"
        '
        'lvwStatusLog
        '
        Me.lvwStatusLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwStatusLog.Location = New System.Drawing.Point(8, 24)
        Me.lvwStatusLog.Name = "lvwStatusLog"
        Me.lvwStatusLog.Size = New System.Drawing.Size(352, 96)
        Me.lvwStatusLog.TabIndex = 0
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(368, 48)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(96, 32)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clea&r"
        '
        'ilstSmallMessageType
        '
        Me.ilstSmallMessageType.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSmallMessageType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSmallMessageType.TransparentColor = System.Drawing.Color.Transparent
        '
        'txtDetail
        '
        Me.txtDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetail.Location = New System.Drawing.Point(8, 72)
        Me.txtDetail.Multiline = True
        Me.txtDetail.Name = "txtDetail"
        Me.txtDetail.ReadOnly = True
        Me.txtDetail.Size = New System.Drawing.Size(452, 80)
        Me.txtDetail.TabIndex = 3
        Me.txtDetail.Text = "Detail"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(368, 88)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 32)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'grpSelectedItem
        '
        Me.grpSelectedItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSelectedItem.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtMessageType, Me.txtTime, Me.txtSummary, Me.txtDetail})
        Me.grpSelectedItem.Location = New System.Drawing.Point(8, 40)
        Me.grpSelectedItem.Name = "grpSelectedItem"
        Me.grpSelectedItem.Size = New System.Drawing.Size(468, 160)
        Me.grpSelectedItem.TabIndex = 0
        Me.grpSelectedItem.TabStop = False
        Me.grpSelectedItem.Text = "Selected Item:"
        '
        'txtMessageType
        '
        Me.txtMessageType.Location = New System.Drawing.Point(8, 16)
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(104, 20)
        Me.txtMessageType.TabIndex = 0
        Me.txtMessageType.Text = "MessageType"
        '
        'txtTime
        '
        Me.txtTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTime.Location = New System.Drawing.Point(296, 16)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.ReadOnly = True
        Me.txtTime.Size = New System.Drawing.Size(168, 20)
        Me.txtTime.TabIndex = 1
        Me.txtTime.Text = "Time"
        '
        'lblHistory
        '
        Me.lblHistory.Location = New System.Drawing.Point(8, 8)
        Me.lblHistory.Name = "lblHistory"
        Me.lblHistory.Size = New System.Drawing.Size(104, 16)
        Me.lblHistory.TabIndex = 14
        Me.lblHistory.Text = "Status Log History:"
        '
        'pnlHistory
        '
        Me.pnlHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHistory.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkSave, Me.lvwStatusLog, Me.lblHistory, Me.btnClear, Me.btnClose})
        Me.pnlHistory.Location = New System.Drawing.Point(8, 208)
        Me.pnlHistory.Name = "pnlHistory"
        Me.pnlHistory.Size = New System.Drawing.Size(472, 128)
        Me.pnlHistory.TabIndex = 1
        '
        'lnkSave
        '
        Me.lnkSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSave.Location = New System.Drawing.Point(368, 16)
        Me.lnkSave.Name = "lnkSave"
        Me.lnkSave.Size = New System.Drawing.Size(96, 16)
        Me.lnkSave.TabIndex = 15
        Me.lnkSave.TabStop = True
        Me.lnkSave.Text = "Export Status Log"
        '
        'ucStatusLog
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlHistory, Me.grpSelectedItem})
        Me.Name = "ucStatusLog"
        Me.Size = New System.Drawing.Size(488, 352)
        Me.grpSelectedItem.ResumeLayout(False)
        Me.pnlHistory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lnkSave As System.Windows.Forms.LinkLabel
    Friend WithEvents txtMessageType As System.Windows.Forms.TextBox
    Friend WithEvents ilstSmallMessageType As System.Windows.Forms.ImageList
    Friend WithEvents pnlHistory As System.Windows.Forms.Panel
    Friend WithEvents txtSummary As System.Windows.Forms.TextBox
    Friend WithEvents lvwStatusLog As System.Windows.Forms.ListView
    Friend WithEvents lblHistory As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents grpSelectedItem As System.Windows.Forms.GroupBox
    Friend WithEvents txtTime As System.Windows.Forms.TextBox

End Class
