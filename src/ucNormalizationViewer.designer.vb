Partial Class ucNormalizationViewer
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    Friend WithEvents pnlLeftTop As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlRightBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlRightTop As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents AxCWGraphPower1 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents AxCWGraphPower2 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents AxCWGraphGD2 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents AxCWGraphGD1 As AxCWUIControlsLib.AxCWGraph
    Friend WithEvents btnNorm As System.Windows.Forms.Button
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents txtNormData1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNormData2 As System.Windows.Forms.TextBox
    Friend WithEvents pnlGraphs As System.Windows.Forms.Panel
    Friend WithEvents pnlPortInfo As System.Windows.Forms.Panel
    Friend WithEvents grpControls As System.Windows.Forms.GroupBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents grpSetupInfo As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkPDA As System.Windows.Forms.CheckBox
    Friend WithEvents txtModBias As System.Windows.Forms.TextBox
    Friend WithEvents lblSetupInfoCol2 As System.Windows.Forms.Label
    Friend WithEvents lblSetupInfoCol1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucNormalizationViewer))
        Me.BtnClose = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.AxCWGraphGD2 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlLeftBottom = New System.Windows.Forms.Panel
        Me.AxCWGraphGD1 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlLeftTop = New System.Windows.Forms.Panel
        Me.AxCWGraphPower1 = New AxCWUIControlsLib.AxCWGraph
        Me.pnlGraphs = New System.Windows.Forms.Panel
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlRightBottom = New System.Windows.Forms.Panel
        Me.pnlRightTop = New System.Windows.Forms.Panel
        Me.AxCWGraphPower2 = New AxCWUIControlsLib.AxCWGraph
        Me.btnNorm = New System.Windows.Forms.Button
        Me.txtNormData1 = New System.Windows.Forms.TextBox
        Me.txtNormData2 = New System.Windows.Forms.TextBox
        Me.grpControls = New System.Windows.Forms.GroupBox
        Me.chkPDA = New System.Windows.Forms.CheckBox
        Me.cmbPort = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnAbort = New System.Windows.Forms.Button
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.pnlPortInfo = New System.Windows.Forms.Panel
        Me.grpSetupInfo = New System.Windows.Forms.GroupBox
        Me.lblSetupInfoCol2 = New System.Windows.Forms.Label
        Me.lblSetupInfoCol1 = New System.Windows.Forms.Label
        Me.txtModBias = New System.Windows.Forms.TextBox
        CType(Me.AxCWGraphGD2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.pnlLeftBottom.SuspendLayout()
        CType(Me.AxCWGraphGD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeftTop.SuspendLayout()
        CType(Me.AxCWGraphPower1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGraphs.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlRightBottom.SuspendLayout()
        Me.pnlRightTop.SuspendLayout()
        CType(Me.AxCWGraphPower2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpControls.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.pnlPortInfo.SuspendLayout()
        Me.grpSetupInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(536, 420)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(65, 24)
        Me.BtnClose.TabIndex = 4
        Me.BtnClose.Tag = "radLenSpecify,chkPortEnabled,btnOk,btnOk"
        Me.BtnClose.Text = "&Close"
        '
        'btnReset
        '
        Me.btnReset.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.btnReset.Location = New System.Drawing.Point(320, 420)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(65, 24)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Clea&r..."
        '
        'AxCWGraphGD2
        '
        Me.AxCWGraphGD2.ContainingControl = Me
        Me.AxCWGraphGD2.Location = New System.Drawing.Point(16, 8)
        Me.AxCWGraphGD2.Name = "AxCWGraphGD2"
        Me.AxCWGraphGD2.OcxState = CType(resources.GetObject("AxCWGraphGD2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphGD2.Size = New System.Drawing.Size(120, 92)
        Me.AxCWGraphGD2.TabIndex = 7
        Me.AxCWGraphGD2.TabStop = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlLeftBottom, Me.pnlLeftTop})
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(164, 236)
        Me.pnlLeft.TabIndex = 8
        '
        'pnlLeftBottom
        '
        Me.pnlLeftBottom.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphGD1})
        Me.pnlLeftBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLeftBottom.Location = New System.Drawing.Point(0, 132)
        Me.pnlLeftBottom.Name = "pnlLeftBottom"
        Me.pnlLeftBottom.Size = New System.Drawing.Size(164, 104)
        Me.pnlLeftBottom.TabIndex = 1
        '
        'AxCWGraphGD1
        '
        Me.AxCWGraphGD1.ContainingControl = Me
        Me.AxCWGraphGD1.Location = New System.Drawing.Point(24, 8)
        Me.AxCWGraphGD1.Name = "AxCWGraphGD1"
        Me.AxCWGraphGD1.OcxState = CType(resources.GetObject("AxCWGraphGD1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphGD1.Size = New System.Drawing.Size(112, 92)
        Me.AxCWGraphGD1.TabIndex = 6
        Me.AxCWGraphGD1.TabStop = False
        '
        'pnlLeftTop
        '
        Me.pnlLeftTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphPower1})
        Me.pnlLeftTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeftTop.Name = "pnlLeftTop"
        Me.pnlLeftTop.Size = New System.Drawing.Size(164, 124)
        Me.pnlLeftTop.TabIndex = 0
        '
        'AxCWGraphPower1
        '
        Me.AxCWGraphPower1.ContainingControl = Me
        Me.AxCWGraphPower1.Location = New System.Drawing.Point(24, 12)
        Me.AxCWGraphPower1.Name = "AxCWGraphPower1"
        Me.AxCWGraphPower1.OcxState = CType(resources.GetObject("AxCWGraphPower1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphPower1.Size = New System.Drawing.Size(112, 100)
        Me.AxCWGraphPower1.TabIndex = 5
        Me.AxCWGraphPower1.TabStop = False
        '
        'pnlGraphs
        '
        Me.pnlGraphs.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRight, Me.pnlLeft})
        Me.pnlGraphs.Location = New System.Drawing.Point(8, 4)
        Me.pnlGraphs.Name = "pnlGraphs"
        Me.pnlGraphs.Size = New System.Drawing.Size(352, 236)
        Me.pnlGraphs.TabIndex = 9
        '
        'pnlRight
        '
        Me.pnlRight.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRightBottom, Me.pnlRightTop})
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(192, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(160, 236)
        Me.pnlRight.TabIndex = 9
        '
        'pnlRightBottom
        '
        Me.pnlRightBottom.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphGD2})
        Me.pnlRightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRightBottom.Location = New System.Drawing.Point(0, 132)
        Me.pnlRightBottom.Name = "pnlRightBottom"
        Me.pnlRightBottom.Size = New System.Drawing.Size(160, 104)
        Me.pnlRightBottom.TabIndex = 3
        '
        'pnlRightTop
        '
        Me.pnlRightTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxCWGraphPower2})
        Me.pnlRightTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRightTop.Name = "pnlRightTop"
        Me.pnlRightTop.Size = New System.Drawing.Size(160, 124)
        Me.pnlRightTop.TabIndex = 2
        '
        'AxCWGraphPower2
        '
        Me.AxCWGraphPower2.ContainingControl = Me
        Me.AxCWGraphPower2.Location = New System.Drawing.Point(20, 12)
        Me.AxCWGraphPower2.Name = "AxCWGraphPower2"
        Me.AxCWGraphPower2.OcxState = CType(resources.GetObject("AxCWGraphPower2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCWGraphPower2.Size = New System.Drawing.Size(120, 100)
        Me.AxCWGraphPower2.TabIndex = 7
        Me.AxCWGraphPower2.TabStop = False
        '
        'btnNorm
        '
        Me.btnNorm.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.btnNorm.Location = New System.Drawing.Point(464, 420)
        Me.btnNorm.Name = "btnNorm"
        Me.btnNorm.Size = New System.Drawing.Size(65, 24)
        Me.btnNorm.TabIndex = 3
        Me.btnNorm.Text = "&Normalize"
        '
        'txtNormData1
        '
        Me.txtNormData1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNormData1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtNormData1.Location = New System.Drawing.Point(4, 8)
        Me.txtNormData1.Multiline = True
        Me.txtNormData1.Name = "txtNormData1"
        Me.txtNormData1.ReadOnly = True
        Me.txtNormData1.Size = New System.Drawing.Size(164, 32)
        Me.txtNormData1.TabIndex = 23
        Me.txtNormData1.TabStop = False
        Me.txtNormData1.Text = ""
        '
        'txtNormData2
        '
        Me.txtNormData2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNormData2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtNormData2.Location = New System.Drawing.Point(184, 8)
        Me.txtNormData2.Multiline = True
        Me.txtNormData2.Name = "txtNormData2"
        Me.txtNormData2.ReadOnly = True
        Me.txtNormData2.Size = New System.Drawing.Size(164, 32)
        Me.txtNormData2.TabIndex = 24
        Me.txtNormData2.TabStop = False
        Me.txtNormData2.Text = ""
        '
        'grpControls
        '
        Me.grpControls.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.grpControls.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkPDA, Me.cmbPort, Me.Label1})
        Me.grpControls.Location = New System.Drawing.Point(320, 344)
        Me.grpControls.Name = "grpControls"
        Me.grpControls.Size = New System.Drawing.Size(280, 72)
        Me.grpControls.TabIndex = 0
        Me.grpControls.TabStop = False
        Me.grpControls.Text = "Normalization Options"
        '
        'chkPDA
        '
        Me.chkPDA.BackColor = System.Drawing.Color.Transparent
        Me.chkPDA.Location = New System.Drawing.Point(16, 20)
        Me.chkPDA.Name = "chkPDA"
        Me.chkPDA.Size = New System.Drawing.Size(248, 16)
        Me.chkPDA.TabIndex = 0
        Me.chkPDA.Text = "Phase Dynamic Accuracy (PDA) Correction"
        '
        'cmbPort
        '
        Me.cmbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPort.DropDownWidth = 260
        Me.cmbPort.Items.AddRange(New Object() {"Port 1", "Port 2", "All Ports Simultaneously (coupler required)"})
        Me.cmbPort.Location = New System.Drawing.Point(64, 44)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(200, 21)
        Me.cmbPort.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Port(s):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAbort
        '
        Me.btnAbort.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbort.Location = New System.Drawing.Point(392, 420)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(65, 24)
        Me.btnAbort.TabIndex = 2
        Me.btnAbort.Tag = "radLenSpecify,chkPortEnabled,btnOk,btnOk"
        Me.btnAbort.Text = "C&ancel"
        '
        'pnlBody
        '
        Me.pnlBody.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlPortInfo, Me.pnlGraphs})
        Me.pnlBody.Location = New System.Drawing.Point(4, 36)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(372, 296)
        Me.pnlBody.TabIndex = 33
        '
        'pnlPortInfo
        '
        Me.pnlPortInfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtNormData1, Me.txtNormData2})
        Me.pnlPortInfo.Location = New System.Drawing.Point(8, 248)
        Me.pnlPortInfo.Name = "pnlPortInfo"
        Me.pnlPortInfo.Size = New System.Drawing.Size(352, 44)
        Me.pnlPortInfo.TabIndex = 10
        '
        'grpSetupInfo
        '
        Me.grpSetupInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSetupInfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSetupInfoCol2, Me.lblSetupInfoCol1})
        Me.grpSetupInfo.Location = New System.Drawing.Point(8, 344)
        Me.grpSetupInfo.Name = "grpSetupInfo"
        Me.grpSetupInfo.Size = New System.Drawing.Size(304, 104)
        Me.grpSetupInfo.TabIndex = 34
        Me.grpSetupInfo.TabStop = False
        Me.grpSetupInfo.Text = "Other Parameters Affecting Normalization"
        '
        'lblSetupInfoCol2
        '
        Me.lblSetupInfoCol2.BackColor = System.Drawing.Color.LawnGreen
        Me.lblSetupInfoCol2.Location = New System.Drawing.Point(176, 40)
        Me.lblSetupInfoCol2.Name = "lblSetupInfoCol2"
        Me.lblSetupInfoCol2.Size = New System.Drawing.Size(144, 32)
        Me.lblSetupInfoCol2.TabIndex = 1
        Me.lblSetupInfoCol2.Text = "Column 2 of Other Params"
        '
        'lblSetupInfoCol1
        '
        Me.lblSetupInfoCol1.Location = New System.Drawing.Point(8, 16)
        Me.lblSetupInfoCol1.Name = "lblSetupInfoCol1"
        Me.lblSetupInfoCol1.Size = New System.Drawing.Size(288, 84)
        Me.lblSetupInfoCol1.TabIndex = 36
        Me.lblSetupInfoCol1.Text = "Column 1 of Other Parameters"
        '
        'txtModBias
        '
        Me.txtModBias.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModBias.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtModBias.Location = New System.Drawing.Point(504, 8)
        Me.txtModBias.Multiline = True
        Me.txtModBias.Name = "txtModBias"
        Me.txtModBias.ReadOnly = True
        Me.txtModBias.Size = New System.Drawing.Size(96, 18)
        Me.txtModBias.TabIndex = 35
        Me.txtModBias.TabStop = False
        Me.txtModBias.Text = "Mod Bias: -0.00 V"
        '
        'ucNormalizationViewer
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtModBias, Me.grpSetupInfo, Me.grpControls, Me.pnlBody, Me.btnReset, Me.BtnClose, Me.btnNorm, Me.btnAbort})
        Me.Name = "ucNormalizationViewer"
        Me.Size = New System.Drawing.Size(608, 448)
        CType(Me.AxCWGraphGD2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeftBottom.ResumeLayout(False)
        CType(Me.AxCWGraphGD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeftTop.ResumeLayout(False)
        CType(Me.AxCWGraphPower1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGraphs.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlRightBottom.ResumeLayout(False)
        Me.pnlRightTop.ResumeLayout(False)
        CType(Me.AxCWGraphPower2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpControls.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlPortInfo.ResumeLayout(False)
        Me.grpSetupInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
