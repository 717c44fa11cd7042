Imports Agilent.RALVITRA.Ag86038x.UserInterface
Namespace Global.Agilent.RALVITRA.Ag86038x.UserInterface
Partial Class ucMarkerSearch
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbActiveMarker As System.Windows.Forms.ComboBox
    Friend WithEvents lblActiveMarker As System.Windows.Forms.Label
    Friend WithEvents lnkSetup As System.Windows.Forms.LinkLabel
    Friend WithEvents lblExcursionUnits As System.Windows.Forms.Label
    Friend WithEvents lnkfunction As System.Windows.Forms.LinkLabel
    Friend WithEvents grpShortcuts As System.Windows.Forms.GroupBox
    Friend WithEvents grpSearchDirection As System.Windows.Forms.GroupBox
    Friend WithEvents cmbExtremeType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearchType As System.Windows.Forms.Label
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnMax As System.Windows.Forms.Button
    Friend WithEvents grpSearchCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents AxNumExcursion As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents lblExcursion As System.Windows.Forms.Label
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents ilstSearchButtons As System.Windows.Forms.ImageList
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnMin As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucMarkerSearch))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnFirst = New System.Windows.Forms.Button
        Me.ilstSearchButtons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnLeft = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.grpSearchCriteria = New System.Windows.Forms.GroupBox
        Me.AxNumExcursion = New AxCWUIControlsLib.AxCWNumEdit
        Me.cmbActiveMarker = New System.Windows.Forms.ComboBox
        Me.cmbExtremeType = New System.Windows.Forms.ComboBox
        Me.lblExcursion = New System.Windows.Forms.Label
        Me.lblActiveMarker = New System.Windows.Forms.Label
        Me.lblSearchType = New System.Windows.Forms.Label
        Me.lblExcursionUnits = New System.Windows.Forms.Label
        Me.lnkfunction = New System.Windows.Forms.LinkLabel
        Me.lnkSetup = New System.Windows.Forms.LinkLabel
        Me.btnMax = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnMin = New System.Windows.Forms.Button
        Me.grpSearchDirection = New System.Windows.Forms.GroupBox
        Me.grpShortcuts = New System.Windows.Forms.GroupBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpSearchCriteria.SuspendLayout()
        CType(Me.AxNumExcursion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearchDirection.SuspendLayout()
        Me.grpShortcuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.SystemColors.Control
        Me.btnFirst.Image = CType(resources.GetObject("btnFirst.Image"), System.Drawing.Bitmap)
        Me.btnFirst.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFirst.ImageIndex = 0
        Me.btnFirst.ImageList = Me.ilstSearchButtons
        Me.btnFirst.Location = New System.Drawing.Point(12, 20)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(34, 28)
        Me.btnFirst.TabIndex = 0
        Me.btnFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnFirst, "Far Left")
        '
        'ilstSearchButtons
        '
        Me.ilstSearchButtons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSearchButtons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSearchButtons.ImageStream = CType(resources.GetObject("ilstSearchButtons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstSearchButtons.TransparentColor = System.Drawing.Color.White
        '
        'btnLeft
        '
        Me.btnLeft.Image = CType(resources.GetObject("btnLeft.Image"), System.Drawing.Bitmap)
        Me.btnLeft.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLeft.ImageIndex = 1
        Me.btnLeft.ImageList = Me.ilstSearchButtons
        Me.btnLeft.Location = New System.Drawing.Point(56, 20)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(34, 28)
        Me.btnLeft.TabIndex = 1
        Me.btnLeft.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLeft, "Next Left")
        '
        'btnRight
        '
        Me.btnRight.Image = CType(resources.GetObject("btnRight.Image"), System.Drawing.Bitmap)
        Me.btnRight.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRight.ImageIndex = 2
        Me.btnRight.ImageList = Me.ilstSearchButtons
        Me.btnRight.Location = New System.Drawing.Point(100, 20)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(34, 28)
        Me.btnRight.TabIndex = 2
        Me.btnRight.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRight, "Next Right")
        '
        'btnLast
        '
        Me.btnLast.Image = CType(resources.GetObject("btnLast.Image"), System.Drawing.Bitmap)
        Me.btnLast.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLast.ImageIndex = 3
        Me.btnLast.ImageList = Me.ilstSearchButtons
        Me.btnLast.Location = New System.Drawing.Point(144, 20)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(34, 28)
        Me.btnLast.TabIndex = 3
        Me.btnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLast, "Far Right")
        '
        'grpSearchCriteria
        '
        Me.grpSearchCriteria.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxNumExcursion, Me.cmbActiveMarker, Me.cmbExtremeType, Me.lblExcursion, Me.lblActiveMarker, Me.lblSearchType, Me.lblExcursionUnits})
        Me.grpSearchCriteria.Location = New System.Drawing.Point(4, 136)
        Me.grpSearchCriteria.Name = "grpSearchCriteria"
        Me.grpSearchCriteria.Size = New System.Drawing.Size(192, 108)
        Me.grpSearchCriteria.TabIndex = 1
        Me.grpSearchCriteria.TabStop = False
        Me.grpSearchCriteria.Text = "Search Criteria"
        '
        'AxNumExcursion
        '
        Me.AxNumExcursion.ContainingControl = Me
        Me.AxNumExcursion.Location = New System.Drawing.Point(92, 76)
        Me.AxNumExcursion.Name = "AxNumExcursion"
        Me.AxNumExcursion.OcxState = CType(resources.GetObject("AxNumExcursion.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumExcursion.Size = New System.Drawing.Size(40, 24)
        Me.AxNumExcursion.TabIndex = 2
        '
        'cmbActiveMarker
        '
        Me.cmbActiveMarker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActiveMarker.ItemHeight = 13
        Me.cmbActiveMarker.Items.AddRange(New Object() {"Horizontal", "Vertical"})
        Me.cmbActiveMarker.Location = New System.Drawing.Point(92, 48)
        Me.cmbActiveMarker.Name = "cmbActiveMarker"
        Me.cmbActiveMarker.Size = New System.Drawing.Size(80, 21)
        Me.cmbActiveMarker.TabIndex = 1
        '
        'cmbExtremeType
        '
        Me.cmbExtremeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExtremeType.ItemHeight = 13
        Me.cmbExtremeType.Items.AddRange(New Object() {"Peak", "Pit"})
        Me.cmbExtremeType.Location = New System.Drawing.Point(92, 20)
        Me.cmbExtremeType.Name = "cmbExtremeType"
        Me.cmbExtremeType.Size = New System.Drawing.Size(80, 21)
        Me.cmbExtremeType.TabIndex = 0
        '
        'lblExcursion
        '
        Me.lblExcursion.Location = New System.Drawing.Point(12, 76)
        Me.lblExcursion.Name = "lblExcursion"
        Me.lblExcursion.Size = New System.Drawing.Size(60, 24)
        Me.lblExcursion.TabIndex = 2
        Me.lblExcursion.Text = "Excursion:"
        Me.lblExcursion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveMarker
        '
        Me.lblActiveMarker.Location = New System.Drawing.Point(12, 48)
        Me.lblActiveMarker.Name = "lblActiveMarker"
        Me.lblActiveMarker.Size = New System.Drawing.Size(76, 20)
        Me.lblActiveMarker.TabIndex = 15
        Me.lblActiveMarker.Text = "Active Marker:"
        Me.lblActiveMarker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSearchType
        '
        Me.lblSearchType.Location = New System.Drawing.Point(12, 20)
        Me.lblSearchType.Name = "lblSearchType"
        Me.lblSearchType.Size = New System.Drawing.Size(72, 20)
        Me.lblSearchType.TabIndex = 10
        Me.lblSearchType.Text = "Search Type:"
        Me.lblSearchType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExcursionUnits
        '
        Me.lblExcursionUnits.Location = New System.Drawing.Point(132, 80)
        Me.lblExcursionUnits.Name = "lblExcursionUnits"
        Me.lblExcursionUnits.Size = New System.Drawing.Size(56, 20)
        Me.lblExcursionUnits.TabIndex = 16
        Me.lblExcursionUnits.Text = "ps/nm-km"
        '
        'lnkfunction
        '
        Me.lnkfunction.Location = New System.Drawing.Point(12, 44)
        Me.lnkfunction.Name = "lnkfunction"
        Me.lnkfunction.Size = New System.Drawing.Size(88, 16)
        Me.lnkfunction.TabIndex = 1
        Me.lnkfunction.TabStop = True
        Me.lnkfunction.Text = "Marker Function"
        '
        'lnkSetup
        '
        Me.lnkSetup.Location = New System.Drawing.Point(12, 20)
        Me.lnkSetup.Name = "lnkSetup"
        Me.lnkSetup.Size = New System.Drawing.Size(84, 16)
        Me.lnkSetup.TabIndex = 0
        Me.lnkSetup.TabStop = True
        Me.lnkSetup.Text = "Marker Setup"
        '
        'btnMax
        '
        Me.btnMax.Image = CType(resources.GetObject("btnMax.Image"), System.Drawing.Bitmap)
        Me.btnMax.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMax.ImageIndex = 7
        Me.btnMax.ImageList = Me.ilstSearchButtons
        Me.btnMax.Location = New System.Drawing.Point(144, 56)
        Me.btnMax.Name = "btnMax"
        Me.btnMax.Size = New System.Drawing.Size(34, 28)
        Me.btnMax.TabIndex = 7
        Me.btnMax.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnMax, "Highest")
        '
        'btnUp
        '
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Bitmap)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.ImageIndex = 6
        Me.btnUp.ImageList = Me.ilstSearchButtons
        Me.btnUp.Location = New System.Drawing.Point(100, 56)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(34, 28)
        Me.btnUp.TabIndex = 6
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnUp, "Next Up")
        '
        'btnDown
        '
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Bitmap)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDown.ImageIndex = 5
        Me.btnDown.ImageList = Me.ilstSearchButtons
        Me.btnDown.Location = New System.Drawing.Point(56, 56)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(34, 28)
        Me.btnDown.TabIndex = 5
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnDown, "Next Down")
        '
        'btnMin
        '
        Me.btnMin.BackColor = System.Drawing.SystemColors.Control
        Me.btnMin.Image = CType(resources.GetObject("btnMin.Image"), System.Drawing.Bitmap)
        Me.btnMin.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMin.ImageIndex = 4
        Me.btnMin.ImageList = Me.ilstSearchButtons
        Me.btnMin.Location = New System.Drawing.Point(12, 56)
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(34, 28)
        Me.btnMin.TabIndex = 4
        Me.btnMin.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnMin, "Lowest")
        '
        'grpSearchDirection
        '
        Me.grpSearchDirection.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnLast, Me.btnUp, Me.btnDown, Me.btnMin, Me.btnRight, Me.btnMax, Me.btnFirst, Me.btnLeft})
        Me.grpSearchDirection.Location = New System.Drawing.Point(4, 36)
        Me.grpSearchDirection.Name = "grpSearchDirection"
        Me.grpSearchDirection.Size = New System.Drawing.Size(192, 92)
        Me.grpSearchDirection.TabIndex = 0
        Me.grpSearchDirection.TabStop = False
        Me.grpSearchDirection.Text = "Search Direction"
        '
        'grpShortcuts
        '
        Me.grpShortcuts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkfunction, Me.lnkSetup})
        Me.grpShortcuts.Location = New System.Drawing.Point(4, 248)
        Me.grpShortcuts.Name = "grpShortcuts"
        Me.grpShortcuts.Size = New System.Drawing.Size(192, 68)
        Me.grpShortcuts.TabIndex = 2
        Me.grpShortcuts.TabStop = False
        Me.grpShortcuts.Text = "Shortcuts"
        '
        'ucMarkerSearch
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpShortcuts, Me.grpSearchDirection, Me.grpSearchCriteria, Me.btnClose})
        Me.Name = "ucMarkerSearch"
        Me.grpSearchCriteria.ResumeLayout(False)
        CType(Me.AxNumExcursion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearchDirection.ResumeLayout(False)
        Me.grpShortcuts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
