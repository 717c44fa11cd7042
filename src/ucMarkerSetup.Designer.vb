<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMarkerSetup
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Dim components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucMarkerSetup))
        Me.grpActiveMarker = New System.Windows.Forms.GroupBox
        Me.lblUnitsDelta = New System.Windows.Forms.Label
        Me.AxNumX2 = New AxCWUIControlsLib.AxCWNumEdit
        Me.lblUnitsNormal = New System.Windows.Forms.Label
        Me.AxNumX1 = New AxCWUIControlsLib.AxCWNumEdit
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlShowMarkers = New System.Windows.Forms.Panel
        Me.chkShowMarkers = New System.Windows.Forms.CheckBox
        Me.lnkSearch = New System.Windows.Forms.LinkLabel
        Me.grpShortcuts = New System.Windows.Forms.GroupBox
        Me.lnkFunction = New System.Windows.Forms.LinkLabel
        Me.grpActiveMarker.SuspendLayout()
        CType(Me.AxNumX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlShowMarkers.SuspendLayout()
        Me.grpShortcuts.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpActiveMarker
        '
        Me.grpActiveMarker.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUnitsDelta, Me.AxNumX2, Me.lblUnitsNormal, Me.AxNumX1, Me.Label1, Me.Label2})
        Me.grpActiveMarker.Location = New System.Drawing.Point(8, 84)
        Me.grpActiveMarker.Name = "grpActiveMarker"
        Me.grpActiveMarker.Size = New System.Drawing.Size(184, 84)
        Me.grpActiveMarker.TabIndex = 1
        Me.grpActiveMarker.TabStop = False
        Me.grpActiveMarker.Text = "Marker Position"
        '
        'lblUnitsDelta
        '
        Me.lblUnitsDelta.Location = New System.Drawing.Point(156, 52)
        Me.lblUnitsDelta.Name = "lblUnitsDelta"
        Me.lblUnitsDelta.Size = New System.Drawing.Size(24, 20)
        Me.lblUnitsDelta.TabIndex = 5
        Me.lblUnitsDelta.Text = "nm"
        '
        'AxNumX2
        '
        Me.AxNumX2.ContainingControl = Me
        Me.AxNumX2.Location = New System.Drawing.Point(88, 48)
        Me.AxNumX2.Name = "AxNumX2"
        Me.AxNumX2.OcxState = CType(resources.GetObject("AxNumX2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumX2.Size = New System.Drawing.Size(64, 24)
        Me.AxNumX2.TabIndex = 1
        Me.AxNumX2.Tag = 10
        '
        'lblUnitsNormal
        '
        Me.lblUnitsNormal.Location = New System.Drawing.Point(156, 24)
        Me.lblUnitsNormal.Name = "lblUnitsNormal"
        Me.lblUnitsNormal.Size = New System.Drawing.Size(24, 20)
        Me.lblUnitsNormal.TabIndex = 4
        Me.lblUnitsNormal.Text = "nm"
        '
        'AxNumX1
        '
        Me.AxNumX1.ContainingControl = Me
        Me.AxNumX1.Location = New System.Drawing.Point(88, 20)
        Me.AxNumX1.Name = "AxNumX1"
        Me.AxNumX1.OcxState = CType(resources.GetObject("AxNumX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumX1.Size = New System.Drawing.Size(64, 24)
        Me.AxNumX1.TabIndex = 0
        Me.AxNumX1.Tag = 10
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Marker 1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Marker 2"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        '
        'pnlShowMarkers
        '
        Me.pnlShowMarkers.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkShowMarkers})
        Me.pnlShowMarkers.Location = New System.Drawing.Point(8, 36)
        Me.pnlShowMarkers.Name = "pnlShowMarkers"
        Me.pnlShowMarkers.Size = New System.Drawing.Size(184, 40)
        Me.pnlShowMarkers.TabIndex = 0
        '
        'chkShowMarkers
        '
        Me.chkShowMarkers.BackColor = System.Drawing.Color.Transparent
        Me.chkShowMarkers.Location = New System.Drawing.Point(16, 12)
        Me.chkShowMarkers.Name = "chkShowMarkers"
        Me.chkShowMarkers.Size = New System.Drawing.Size(160, 20)
        Me.chkShowMarkers.TabIndex = 0
        Me.chkShowMarkers.Text = "Show Markers"
        '
        'lnkSearch
        '
        Me.lnkSearch.Location = New System.Drawing.Point(8, 16)
        Me.lnkSearch.Name = "lnkSearch"
        Me.lnkSearch.Size = New System.Drawing.Size(92, 16)
        Me.lnkSearch.TabIndex = 0
        Me.lnkSearch.TabStop = True
        Me.lnkSearch.Text = "Marker Search"
        '
        'grpShortcuts
        '
        Me.grpShortcuts.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkFunction, Me.lnkSearch})
        Me.grpShortcuts.Location = New System.Drawing.Point(4, 248)
        Me.grpShortcuts.Name = "grpShortcuts"
        Me.grpShortcuts.Size = New System.Drawing.Size(192, 68)
        Me.grpShortcuts.TabIndex = 2
        Me.grpShortcuts.TabStop = False
        Me.grpShortcuts.Text = "Shortcuts"
        '
        'lnkFunction
        '
        Me.lnkFunction.Location = New System.Drawing.Point(8, 44)
        Me.lnkFunction.Name = "lnkFunction"
        Me.lnkFunction.Size = New System.Drawing.Size(88, 16)
        Me.lnkFunction.TabIndex = 1
        Me.lnkFunction.TabStop = True
        Me.lnkFunction.Text = "Marker Function"
        '
        'ucMarkerSetup
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpShortcuts, Me.pnlShowMarkers, Me.btnClose, Me.grpActiveMarker})
        Me.Name = "ucMarkerSetup"
        Me.grpActiveMarker.ResumeLayout(False)
        CType(Me.AxNumX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlShowMarkers.ResumeLayout(False)
        Me.grpShortcuts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblUnitsNormal As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblUnitsDelta As System.Windows.Forms.Label
    Friend WithEvents pnlShowMarkers As System.Windows.Forms.Panel
    Friend WithEvents chkShowMarkers As System.Windows.Forms.CheckBox
    Friend WithEvents lnkSearch As System.Windows.Forms.LinkLabel
    Friend WithEvents grpActiveMarker As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AxNumX2 As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lnkFunction As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AxNumX1 As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents grpShortcuts As System.Windows.Forms.GroupBox
#End Region
End Class
