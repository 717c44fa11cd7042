Partial Class ucYScale
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.Container

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucYScale))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblSnap = New System.Windows.Forms.Label
        Me.chkSnap = New System.Windows.Forms.CheckBox
        Me.AxNumRefLevelPos = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumUnitsPerDiv = New AxCWUIControlsLib.AxCWNumEdit
        Me.AxNumRefLevel = New AxCWUIControlsLib.AxCWNumEdit
        Me.btnFullRange = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblUnitsPerDiv = New System.Windows.Forms.Label
        Me.lblRefLevel = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.AxNumRefLevelPos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumUnitsPerDiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSnap, Me.chkSnap, Me.AxNumRefLevelPos, Me.AxNumUnitsPerDiv, Me.AxNumRefLevel, Me.btnFullRange, Me.btnClose, Me.Label1, Me.Label2, Me.Label3, Me.lblUnitsPerDiv, Me.lblRefLevel})
        Me.Panel1.Location = New System.Drawing.Point(0, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 360)
        Me.Panel1.TabIndex = 0
        '
        'lblSnap
        '
        Me.lblSnap.Location = New System.Drawing.Point(24, 212)
        Me.lblSnap.Name = "lblSnap"
        Me.lblSnap.Size = New System.Drawing.Size(160, 16)
        Me.lblSnap.TabIndex = 24
        Me.lblSnap.Text = "(Applies to mouse zoom/pan)"
        '
        'chkSnap
        '
        Me.chkSnap.BackColor = System.Drawing.Color.Transparent
        Me.chkSnap.Location = New System.Drawing.Point(8, 192)
        Me.chkSnap.Name = "chkSnap"
        Me.chkSnap.Size = New System.Drawing.Size(160, 16)
        Me.chkSnap.TabIndex = 4
        Me.chkSnap.Text = "Snap Enabled"
        '
        'AxNumRefLevelPos
        '
        Me.AxNumRefLevelPos.ContainingControl = Me
        Me.AxNumRefLevelPos.Location = New System.Drawing.Point(96, 72)
        Me.AxNumRefLevelPos.Name = "AxNumRefLevelPos"
        Me.AxNumRefLevelPos.OcxState = CType(resources.GetObject("AxNumRefLevelPos.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumRefLevelPos.Size = New System.Drawing.Size(48, 24)
        Me.AxNumRefLevelPos.TabIndex = 2
        Me.AxNumRefLevelPos.Tag = 10
        '
        'AxNumUnitsPerDiv
        '
        Me.AxNumUnitsPerDiv.ContainingControl = Me
        Me.AxNumUnitsPerDiv.Location = New System.Drawing.Point(96, 40)
        Me.AxNumUnitsPerDiv.Name = "AxNumUnitsPerDiv"
        Me.AxNumUnitsPerDiv.OcxState = CType(resources.GetObject("AxNumUnitsPerDiv.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumUnitsPerDiv.Size = New System.Drawing.Size(48, 24)
        Me.AxNumUnitsPerDiv.TabIndex = 1
        Me.AxNumUnitsPerDiv.Tag = 10
        '
        'AxNumRefLevel
        '
        Me.AxNumRefLevel.ContainingControl = Me
        Me.AxNumRefLevel.Location = New System.Drawing.Point(96, 8)
        Me.AxNumRefLevel.Name = "AxNumRefLevel"
        Me.AxNumRefLevel.OcxState = CType(resources.GetObject("AxNumRefLevel.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumRefLevel.Size = New System.Drawing.Size(48, 24)
        Me.AxNumRefLevel.TabIndex = 0
        Me.AxNumRefLevel.Tag = 10
        '
        'btnFullRange
        '
        Me.btnFullRange.Location = New System.Drawing.Point(8, 144)
        Me.btnFullRange.Name = "btnFullRange"
        Me.btnFullRange.Size = New System.Drawing.Size(172, 32)
        Me.btnFullRange.TabIndex = 3
        Me.btnFullRange.Text = "View Full Range"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 296)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 32)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Ref Level:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Units/Division:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Ref Level Position:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitsPerDiv
        '
        Me.lblUnitsPerDiv.Location = New System.Drawing.Point(148, 44)
        Me.lblUnitsPerDiv.Name = "lblUnitsPerDiv"
        Me.lblUnitsPerDiv.Size = New System.Drawing.Size(56, 20)
        Me.lblUnitsPerDiv.TabIndex = 11
        '
        'lblRefLevel
        '
        Me.lblRefLevel.Location = New System.Drawing.Point(148, 12)
        Me.lblRefLevel.Name = "lblRefLevel"
        Me.lblRefLevel.Size = New System.Drawing.Size(56, 20)
        Me.lblRefLevel.TabIndex = 10
        '
        'ucYScale
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Name = "ucYScale"
        Me.Panel1.ResumeLayout(False)
        CType(Me.AxNumRefLevelPos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumUnitsPerDiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnFullRange As System.Windows.Forms.Button
    Friend WithEvents AxNumRefLevel As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblSnap As System.Windows.Forms.Label
    Friend WithEvents AxNumUnitsPerDiv As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents AxNumRefLevelPos As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblRefLevel As System.Windows.Forms.Label
    Friend WithEvents lblUnitsPerDiv As System.Windows.Forms.Label
    Friend WithEvents chkSnap As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
