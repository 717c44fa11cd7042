<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ucODAGraph
    Inherits System.Windows.Forms.UserControl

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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucODAGraph))
        Me.AxCWGraph1 = New AxCWUIControlsLib.AxCWGraph
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ilstColorLegend = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuPlotArea = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.ilstTraceAttributes = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.AxCWGraph1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxCWGraph1
        '
        Me.AxCWGraph1.Location = New System.Drawing.Point(16, 8)
        Me.AxCWGraph1.Name = "AxCWGraph1"
        Me.AxCWGraph1.OcxState = CType(resources.GetObject("AxCWGraph1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraph1.Size = New System.Drawing.Size(232, 200)
        Me.AxCWGraph1.TabIndex = 0
        '
        'ilstColorLegend
        '
        Me.ilstColorLegend.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilstColorLegend.ImageSize = New System.Drawing.Size(14, 14)
        Me.ilstColorLegend.ImageStream = CType(resources.GetObject("ilstColorLegend.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstColorLegend.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuPlotArea
        '
        Me.mnuPlotArea.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "X Axis as Meas Range "
        '
        'ilstTraceAttributes
        '
        Me.ilstTraceAttributes.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstTraceAttributes.ImageSize = New System.Drawing.Size(18, 12)
        Me.ilstTraceAttributes.ImageStream = CType(resources.GetObject("ilstTraceAttributes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstTraceAttributes.TransparentColor = System.Drawing.Color.Lime
        '
        'ucODAGraph
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraph1})
        Me.Name = "ucODAGraph"
        Me.Size = New System.Drawing.Size(256, 216)
        CType(Me.AxCWGraph1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ilstColorLegend As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents AxCWGraph1 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents mnuPlotArea As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ilstTraceAttributes As System.Windows.Forms.ImageList


End Class
