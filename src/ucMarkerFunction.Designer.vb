Partial Class ucMarkerFunction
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTraceName As System.Windows.Forms.Label
    Friend WithEvents lnkSetup As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSearch As System.Windows.Forms.LinkLabel
    Friend WithEvents btnToRef As System.Windows.Forms.Button
    Friend WithEvents btnZeroGD As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTraceName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblActiveMarker = New System.Windows.Forms.Label
        Me.btnToCenter = New System.Windows.Forms.Button
        Me.btnToRef = New System.Windows.Forms.Button
        Me.cmbActiveMarker = New System.Windows.Forms.ComboBox
        Me.btnZeroGD = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lnkSetup = New System.Windows.Forms.LinkLabel
        Me.lnkSearch = New System.Windows.Forms.LinkLabel
        Me.btnClose = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTraceName, Me.Label1, Me.lblActiveMarker, Me.btnToCenter, Me.btnToRef, Me.cmbActiveMarker, Me.btnZeroGD})
        Me.Panel1.Location = New System.Drawing.Point(4, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(192, 196)
        Me.Panel1.TabIndex = 0
        '
        'lblTraceName
        '
        Me.lblTraceName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTraceName.Location = New System.Drawing.Point(96, 8)
        Me.lblTraceName.Name = "lblTraceName"
        Me.lblTraceName.Size = New System.Drawing.Size(80, 20)
        Me.lblTraceName.TabIndex = 0
        Me.lblTraceName.Text = "Trace A/B"
        Me.ToolTip1.SetToolTip(Me.lblTraceName, "Press ""Next Trace"" on the front panel or left click the Trace Label on the graph " & _
                "to change.")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Active Trace:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveMarker
        '
        Me.lblActiveMarker.Location = New System.Drawing.Point(12, 36)
        Me.lblActiveMarker.Name = "lblActiveMarker"
        Me.lblActiveMarker.Size = New System.Drawing.Size(80, 20)
        Me.lblActiveMarker.TabIndex = 30
        Me.lblActiveMarker.Text = "Active Marker:"
        Me.lblActiveMarker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnToCenter
        '
        Me.btnToCenter.Location = New System.Drawing.Point(12, 68)
        Me.btnToCenter.Name = "btnToCenter"
        Me.btnToCenter.Size = New System.Drawing.Size(164, 28)
        Me.btnToCenter.TabIndex = 1
        Me.btnToCenter.Text = "To Center"
        '
        'btnToRef
        '
        Me.btnToRef.Location = New System.Drawing.Point(12, 104)
        Me.btnToRef.Name = "btnToRef"
        Me.btnToRef.Size = New System.Drawing.Size(164, 28)
        Me.btnToRef.TabIndex = 2
        Me.btnToRef.Text = "To Reference Position"
        '
        'cmbActiveMarker
        '
        Me.cmbActiveMarker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActiveMarker.Items.AddRange(New Object() {"Marker 1", "Marker 2"})
        Me.cmbActiveMarker.Location = New System.Drawing.Point(96, 36)
        Me.cmbActiveMarker.Name = "cmbActiveMarker"
        Me.cmbActiveMarker.Size = New System.Drawing.Size(80, 21)
        Me.cmbActiveMarker.TabIndex = 0
        '
        'btnZeroGD
        '
        Me.btnZeroGD.Location = New System.Drawing.Point(12, 140)
        Me.btnZeroGD.Name = "btnZeroGD"
        Me.btnZeroGD.Size = New System.Drawing.Size(164, 28)
        Me.btnZeroGD.TabIndex = 3
        Me.btnZeroGD.Text = "Zero GD Trace"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkSetup, Me.lnkSearch})
        Me.GroupBox1.Location = New System.Drawing.Point(4, 248)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 68)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Shortcuts"
        '
        'lnkSetup
        '
        Me.lnkSetup.Location = New System.Drawing.Point(8, 16)
        Me.lnkSetup.Name = "lnkSetup"
        Me.lnkSetup.Size = New System.Drawing.Size(80, 16)
        Me.lnkSetup.TabIndex = 0
        Me.lnkSetup.TabStop = True
        Me.lnkSetup.Text = "Marker Setup"
        '
        'lnkSearch
        '
        Me.lnkSearch.Location = New System.Drawing.Point(8, 44)
        Me.lnkSearch.Name = "lnkSearch"
        Me.lnkSearch.Size = New System.Drawing.Size(80, 16)
        Me.lnkSearch.TabIndex = 1
        Me.lnkSearch.TabStop = True
        Me.lnkSearch.Text = "Marker Search"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        '
        'ucMarkerFunction
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1, Me.btnClose, Me.GroupBox1})
        Me.Name = "ucMarkerFunction"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblActiveMarker As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbActiveMarker As System.Windows.Forms.ComboBox
    Friend WithEvents btnToCenter As System.Windows.Forms.Button
End Class
