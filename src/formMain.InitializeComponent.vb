Option Strict Off
Option Explicit On 
Imports System.Resources

#Region " formMain Class - Member Variables, Properties and Methods "
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formMain))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlRightSide = New System.Windows.Forms.Panel()
        Me.UcConfig1 = New ucConfig()
        Me.UcWavelengthMeter1 = New ucWavelengthMeter()
        Me.UcWizQuality1 = New ucWizQuality()
        Me.UcWizMeasType1 = New ucWizMeasType()
        Me.UcDUTConfig1 = New ucWizDUTConfig()
        Me.UcFileExport1 = New ucFileExport()
        Me.UcStatusLog1 = New ucStatusLog()
        Me.UcAutoscale1 = New ucAutoscale()
        Me.UcNormalizationViewer1 = New ucNormalizationViewer()
        Me.UcLength1 = New ucLength()
        Me.UcFileSave1 = New ucFileSave()
        Me.UcFileOpen1 = New ucFileOpen()
        Me.UcSensRes1 = New ucSensRes()
        Me.UcPorts1 = New ucPorts()
        Me.UcCDPMD1 = New ucCDPMD()
        Me.UcNormalize1 = New ucNormalize()
        Me.UcWavelength1 = New ucWavelength()
        Me.UcTrigger1 = New ucTrigger()
        Me.UcDefineTrace1 = New ucDefineTrace()
        Me.UcCurveFit1 = New ucCurveFit()
        Me.UcSmooth1 = New ucSmooth()
        Me.UcXScale1 = New ucXScale()
        Me.UcYScale1 = New ucYScale()
        Me.UcTLSPower1 = New ucTLSPower()
        Me.UcMarkerFunction1 = New ucMarkerFunction()
        Me.UcMarkerSearch1 = New ucMarkerSearch()
        Me.UcMarkerSetup1 = New ucMarkerSetup()
        Me.UcPortMonitor1 = New ucPortMonitor()
        Me.UcStatusRow1 = New ucStatusRow()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.cmbInfoArea = New System.Windows.Forms.ComboBox()
        Me.lblInfoArea = New System.Windows.Forms.Label()
        Me.MainMenuODA = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.itmRecall = New System.Windows.Forms.MenuItem()
        Me.itmSave = New System.Windows.Forms.MenuItem()
        Me.itmExport = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.itmPrint = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.itmExit = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.itmMinimize = New System.Windows.Forms.MenuItem()
        Me.mnuSystem = New System.Windows.Forms.MenuItem()
        Me.itmTLSOff = New System.Windows.Forms.MenuItem()
        Me.itmTLSOn = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.itmLocal = New System.Windows.Forms.MenuItem()
        Me.itmPreset = New System.Windows.Forms.MenuItem()
        Me.itmPresetDisplay = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.itmWavemeter = New System.Windows.Forms.MenuItem()
        Me.itmStatusLog = New System.Windows.Forms.MenuItem()
        Me.itmConfig = New System.Windows.Forms.MenuItem()
        Me.itmConfigDriftMonitor = New System.Windows.Forms.MenuItem()
        Me.mnuSetup = New System.Windows.Forms.MenuItem()
        Me.itmQuickSetup = New System.Windows.Forms.MenuItem()
        Me.itmCDPMD = New System.Windows.Forms.MenuItem()
        Me.itmLength = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.itmPorts = New System.Windows.Forms.MenuItem()
        Me.itmMeasRange = New System.Windows.Forms.MenuItem()
        Me.itmNormRange = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.itmSensRes = New System.Windows.Forms.MenuItem()
        Me.itmTLS = New System.Windows.Forms.MenuItem()
        Me.itmTrigger = New System.Windows.Forms.MenuItem()
        Me.mnuMeasure = New System.Windows.Forms.MenuItem()
        Me.itmBeginMeas = New System.Windows.Forms.MenuItem()
        Me.itmBeginNorm = New System.Windows.Forms.MenuItem()
        Me.itmBeginLength = New System.Windows.Forms.MenuItem()
        Me.itmBeginModBias = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.itmCancelOperation = New System.Windows.Forms.MenuItem()
        Me.mnuDisplay = New System.Windows.Forms.MenuItem()
        Me.itmXScale = New System.Windows.Forms.MenuItem()
        Me.itmYScale = New System.Windows.Forms.MenuItem()
        Me.itmAutoscale = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.itmMarkerSetup = New System.Windows.Forms.MenuItem()
        Me.itmMarkerSearch = New System.Windows.Forms.MenuItem()
        Me.itmMarkerFunctions = New System.Windows.Forms.MenuItem()
        Me.MenuItem62 = New System.Windows.Forms.MenuItem()
        Me.itmDefineTrace = New System.Windows.Forms.MenuItem()
        Me.itmSmooth = New System.Windows.Forms.MenuItem()
        Me.itmCurveFit = New System.Windows.Forms.MenuItem()
        Me.mnuNavigation = New System.Windows.Forms.MenuItem()
        Me.itmChangeViewNext = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.itmChangeView1 = New System.Windows.Forms.MenuItem()
        Me.itmChangeView2 = New System.Windows.Forms.MenuItem()
        Me.itmChangeView4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem71 = New System.Windows.Forms.MenuItem()
        Me.itmNextTrace = New System.Windows.Forms.MenuItem()
        Me.itmPreviousTrace = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.itmHelp = New System.Windows.Forms.MenuItem()
        Me.itmHelpAbout = New System.Windows.Forms.MenuItem()
        Me.AlphaPad = New Agilent.RALVITRA.Ag86038x.UserInterface.CalculatorKeyboard(Me.components)
        Me.ImageTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ilstSmallMessageType = New System.Windows.Forms.ImageList(Me.components)
        Me.PrintAllDocuments = New System.Drawing.Printing.PrintDocument()
        Me.pnlRemoted = New System.Windows.Forms.Panel()
        Me.lblRemoteComputer = New System.Windows.Forms.Label()
        Me.lblRemoted = New System.Windows.Forms.Label()
        Me.BtnLocal = New System.Windows.Forms.Button()
        Me.timerMemoryRelease = New System.Windows.Forms.Timer(Me.components)
        Me.ilst24Bit = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.tbtnAutoscale = New System.Windows.Forms.ToolBarButton()
        Me.tbtnSep1 = New System.Windows.Forms.ToolBarButton()
        Me.tbtnSelect = New System.Windows.Forms.ToolBarButton()
        Me.tbtnZoomXY = New System.Windows.Forms.ToolBarButton()
        Me.tbtnZoomX = New System.Windows.Forms.ToolBarButton()
        Me.tbtnZoomY = New System.Windows.Forms.ToolBarButton()
        Me.tbtnPan = New System.Windows.Forms.ToolBarButton()
        Me.tbtnSep2 = New System.Windows.Forms.ToolBarButton()
        Me.tbtnStart = New System.Windows.Forms.ToolBarButton()
        Me.tbtnStop = New System.Windows.Forms.ToolBarButton()
        Me.tbtnRepeat = New System.Windows.Forms.ToolBarButton()
        Me.pnlRightSide.SuspendLayout()
        Me.pnlRemoted.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlRightSide
        '
        Me.pnlRightSide.Controls.AddRange(New System.Windows.Forms.Control() {Me.UcConfig1, Me.UcWavelengthMeter1, Me.UcWizQuality1, Me.UcWizMeasType1, Me.UcDUTConfig1, Me.UcFileExport1, Me.UcStatusLog1, Me.UcAutoscale1, Me.UcNormalizationViewer1, Me.UcLength1, Me.UcFileSave1, Me.UcFileOpen1, Me.UcSensRes1, Me.UcPorts1, Me.UcCDPMD1, Me.UcNormalize1, Me.UcWavelength1, Me.UcTrigger1, Me.UcDefineTrace1, Me.UcCurveFit1, Me.UcSmooth1, Me.UcXScale1, Me.UcYScale1, Me.UcTLSPower1, Me.UcMarkerFunction1, Me.UcMarkerSearch1, Me.UcMarkerSetup1, Me.UcPortMonitor1})
        Me.pnlRightSide.Location = New System.Drawing.Point(16, 80)
        Me.pnlRightSide.Name = "pnlRightSide"
        Me.pnlRightSide.Size = New System.Drawing.Size(720, 400)
        Me.pnlRightSide.TabIndex = 3
        Me.pnlRightSide.Visible = False
        '
        'UcConfig1
        '
        Me.UcConfig1.CurrentControl = Nothing
        Me.UcConfig1.Location = New System.Drawing.Point(8, 368)
        Me.UcConfig1.Name = "UcConfig1"
        Me.UcConfig1.Size = New System.Drawing.Size(176, 32)
        Me.UcConfig1.TabIndex = 37
        Me.UcConfig1.Title = "Configuration"
        '
        'UcWavelengthMeter1
        '
        Me.UcWavelengthMeter1.CurrentControl = Nothing
        Me.UcWavelengthMeter1.Location = New System.Drawing.Point(8, 328)
        Me.UcWavelengthMeter1.Name = "UcWavelengthMeter1"
        Me.UcWavelengthMeter1.Size = New System.Drawing.Size(176, 32)
        Me.UcWavelengthMeter1.TabIndex = 36
        Me.UcWavelengthMeter1.Title = "Wavelength Meter"
        '
        'UcWizQuality1
        '
        Me.UcWizQuality1.CurrentControl = Nothing
        Me.UcWizQuality1.Location = New System.Drawing.Point(376, 368)
        Me.UcWizQuality1.Name = "UcWizQuality1"
        Me.UcWizQuality1.Size = New System.Drawing.Size(336, 32)
        Me.UcWizQuality1.TabIndex = 35
        Me.UcWizQuality1.Title = "Quick Setup - Measurement Parameters"
        '
        'UcWizMeasType1
        '
        Me.UcWizMeasType1.CurrentControl = Nothing
        Me.UcWizMeasType1.Location = New System.Drawing.Point(376, 328)
        Me.UcWizMeasType1.Name = "UcWizMeasType1"
        Me.UcWizMeasType1.Size = New System.Drawing.Size(336, 32)
        Me.UcWizMeasType1.TabIndex = 34
        Me.UcWizMeasType1.Title = "Quick Setup - Measurement Type"
        '
        'UcDUTConfig1
        '
        Me.UcDUTConfig1.CurrentControl = Nothing
        Me.UcDUTConfig1.Location = New System.Drawing.Point(376, 288)
        Me.UcDUTConfig1.Name = "UcDUTConfig1"
        Me.UcDUTConfig1.Size = New System.Drawing.Size(336, 32)
        Me.UcDUTConfig1.TabIndex = 33
        Me.UcDUTConfig1.Title = "Quick Setup - DUT Configuration"
        '
        'UcFileExport1
        '
        Me.UcFileExport1.ContinuousExport = False
        Me.UcFileExport1.ContinuousFrequency = 1
        Me.UcFileExport1.CurrentControl = Nothing
        Me.UcFileExport1.EnvironmentalFormat = False
        Me.UcFileExport1.Location = New System.Drawing.Point(376, 88)
        Me.UcFileExport1.Name = "UcFileExport1"
        Me.UcFileExport1.Size = New System.Drawing.Size(532, 388)
        Me.UcFileExport1.TabIndex = 32
        Me.UcFileExport1.Title = "Export Results or Screen Capture"
        '
        'UcStatusLog1
        '
        Me.UcStatusLog1.CurrentControl = Nothing
        Me.UcStatusLog1.Location = New System.Drawing.Point(376, 128)
        Me.UcStatusLog1.Name = "UcStatusLog1"
        Me.UcStatusLog1.Size = New System.Drawing.Size(488, 352)
        Me.UcStatusLog1.TabIndex = 31
        Me.UcStatusLog1.Title = "Status Log"
        '
        'UcAutoscale1
        '
        Me.UcAutoscale1.CurrentControl = Nothing
        Me.UcAutoscale1.Location = New System.Drawing.Point(192, 328)
        Me.UcAutoscale1.Name = "UcAutoscale1"
        Me.UcAutoscale1.Size = New System.Drawing.Size(176, 36)
        Me.UcAutoscale1.TabIndex = 30
        Me.UcAutoscale1.Title = "Autoscale"
        '
        'UcNormalizationViewer1
        '
        Me.UcNormalizationViewer1.CurrentControl = Nothing
        Me.UcNormalizationViewer1.Location = New System.Drawing.Point(376, 208)
        Me.UcNormalizationViewer1.Name = "UcNormalizationViewer1"
        Me.UcNormalizationViewer1.Size = New System.Drawing.Size(336, 32)
        Me.UcNormalizationViewer1.TabIndex = 29
        Me.UcNormalizationViewer1.Title = "Normalization Mode"
        '
        'UcLength1
        '
        Me.UcLength1.CurrentControl = Nothing
        Me.UcLength1.Location = New System.Drawing.Point(8, 128)
        Me.UcLength1.Name = "UcLength1"
        Me.UcLength1.Size = New System.Drawing.Size(176, 36)
        Me.UcLength1.TabIndex = 28
        Me.UcLength1.Title = "Length Setup"
        '
        'UcFileSave1
        '
        Me.UcFileSave1.CurrentControl = Nothing
        Me.UcFileSave1.Location = New System.Drawing.Point(376, 8)
        Me.UcFileSave1.Name = "UcFileSave1"
        Me.UcFileSave1.Size = New System.Drawing.Size(532, 388)
        Me.UcFileSave1.TabIndex = 27
        Me.UcFileSave1.Title = "Save State File"
        '
        'UcFileOpen1
        '
        Me.UcFileOpen1.CurrentControl = Nothing
        Me.UcFileOpen1.Location = New System.Drawing.Point(376, 48)
        Me.UcFileOpen1.Name = "UcFileOpen1"
        Me.UcFileOpen1.Size = New System.Drawing.Size(532, 384)
        Me.UcFileOpen1.TabIndex = 26
        Me.UcFileOpen1.Title = "Recall State File"
        '
        'UcSensRes1
        '
        Me.UcSensRes1.CurrentControl = Nothing
        Me.UcSensRes1.Location = New System.Drawing.Point(8, 88)
        Me.UcSensRes1.Name = "UcSensRes1"
        Me.UcSensRes1.Size = New System.Drawing.Size(176, 36)
        Me.UcSensRes1.TabIndex = 25
        Me.UcSensRes1.Title = "Sens / Res"
        '
        'UcPorts1
        '
        Me.UcPorts1.CurrentControl = Nothing
        Me.UcPorts1.Location = New System.Drawing.Point(8, 48)
        Me.UcPorts1.Name = "UcPorts1"
        Me.UcPorts1.Size = New System.Drawing.Size(176, 36)
        Me.UcPorts1.TabIndex = 24
        Me.UcPorts1.Title = "Ports"
        '
        'UcCDPMD1
        '
        Me.UcCDPMD1.CurrentControl = Nothing
        Me.UcCDPMD1.Location = New System.Drawing.Point(8, 8)
        Me.UcCDPMD1.Name = "UcCDPMD1"
        Me.UcCDPMD1.Size = New System.Drawing.Size(176, 36)
        Me.UcCDPMD1.TabIndex = 23
        Me.UcCDPMD1.Title = "Measurement Type"
        '
        'UcNormalize1
        '
        Me.UcNormalize1.CurrentControl = Nothing
        Me.UcNormalize1.Location = New System.Drawing.Point(8, 288)
        Me.UcNormalize1.Name = "UcNormalize1"
        Me.UcNormalize1.Size = New System.Drawing.Size(176, 36)
        Me.UcNormalize1.TabIndex = 20
        Me.UcNormalize1.Title = "Norm Range"
        Me.UcNormalize1.Visible = False
        '
        'UcWavelength1
        '
        Me.UcWavelength1.CurrentControl = Nothing
        Me.UcWavelength1.Location = New System.Drawing.Point(8, 248)
        Me.UcWavelength1.Name = "UcWavelength1"
        Me.UcWavelength1.Size = New System.Drawing.Size(176, 36)
        Me.UcWavelength1.TabIndex = 19
        Me.UcWavelength1.Title = "Measurement Range"
        Me.UcWavelength1.Visible = False
        '
        'UcTrigger1
        '
        Me.UcTrigger1.CurrentControl = Nothing
        Me.UcTrigger1.Location = New System.Drawing.Point(8, 168)
        Me.UcTrigger1.Name = "UcTrigger1"
        Me.UcTrigger1.Size = New System.Drawing.Size(176, 36)
        Me.UcTrigger1.TabIndex = 18
        Me.UcTrigger1.Title = "Trigger Mode"
        Me.UcTrigger1.Visible = False
        '
        'UcDefineTrace1
        '
        Me.UcDefineTrace1.CurrentControl = Nothing
        Me.UcDefineTrace1.Location = New System.Drawing.Point(192, 208)
        Me.UcDefineTrace1.Name = "UcDefineTrace1"
        Me.UcDefineTrace1.Size = New System.Drawing.Size(176, 36)
        Me.UcDefineTrace1.TabIndex = 15
        Me.UcDefineTrace1.Title = "Define Trace"
        Me.UcDefineTrace1.Visible = False
        '
        'UcCurveFit1
        '
        Me.UcCurveFit1.CurrentControl = Nothing
        Me.UcCurveFit1.Location = New System.Drawing.Point(192, 288)
        Me.UcCurveFit1.Name = "UcCurveFit1"
        Me.UcCurveFit1.Size = New System.Drawing.Size(176, 36)
        Me.UcCurveFit1.TabIndex = 14
        Me.UcCurveFit1.Title = "Curve Fit"
        Me.UcCurveFit1.Visible = False
        '
        'UcSmooth1
        '
        Me.UcSmooth1.CurrentControl = Nothing
        Me.UcSmooth1.Location = New System.Drawing.Point(192, 248)
        Me.UcSmooth1.Name = "UcSmooth1"
        Me.UcSmooth1.Size = New System.Drawing.Size(176, 36)
        Me.UcSmooth1.TabIndex = 13
        Me.UcSmooth1.Title = "Smoothing"
        Me.UcSmooth1.Visible = False
        '
        'UcXScale1
        '
        Me.UcXScale1.CurrentControl = Nothing
        Me.UcXScale1.Location = New System.Drawing.Point(192, 8)
        Me.UcXScale1.Name = "UcXScale1"
        Me.UcXScale1.Size = New System.Drawing.Size(176, 36)
        Me.UcXScale1.TabIndex = 12
        Me.UcXScale1.Title = "X Axis Scale"
        Me.UcXScale1.Visible = False
        '
        'UcYScale1
        '
        Me.UcYScale1.CurrentControl = Nothing
        Me.UcYScale1.Location = New System.Drawing.Point(192, 48)
        Me.UcYScale1.Name = "UcYScale1"
        Me.UcYScale1.Size = New System.Drawing.Size(176, 36)
        Me.UcYScale1.TabIndex = 11
        Me.UcYScale1.Title = "Y Axis Scale"
        Me.UcYScale1.Visible = False
        '
        'UcTLSPower1
        '
        Me.UcTLSPower1.CurrentControl = Nothing
        Me.UcTLSPower1.Location = New System.Drawing.Point(8, 208)
        Me.UcTLSPower1.Name = "UcTLSPower1"
        Me.UcTLSPower1.Size = New System.Drawing.Size(176, 36)
        Me.UcTLSPower1.TabIndex = 8
        Me.UcTLSPower1.Title = "Laser Setup"
        Me.UcTLSPower1.Visible = False
        '
        'UcMarkerFunction1
        '
        Me.UcMarkerFunction1.CurrentControl = Nothing
        Me.UcMarkerFunction1.Location = New System.Drawing.Point(192, 168)
        Me.UcMarkerFunction1.Name = "UcMarkerFunction1"
        Me.UcMarkerFunction1.Size = New System.Drawing.Size(176, 36)
        Me.UcMarkerFunction1.TabIndex = 2
        Me.UcMarkerFunction1.Title = "Marker Functions"
        Me.UcMarkerFunction1.Visible = False
        '
        'UcMarkerSearch1
        '
        Me.UcMarkerSearch1.CurrentControl = Nothing
        Me.UcMarkerSearch1.Location = New System.Drawing.Point(192, 128)
        Me.UcMarkerSearch1.Name = "UcMarkerSearch1"
        Me.UcMarkerSearch1.Size = New System.Drawing.Size(176, 36)
        Me.UcMarkerSearch1.TabIndex = 1
        Me.UcMarkerSearch1.Title = "Marker Search"
        Me.UcMarkerSearch1.Visible = False
        '
        'UcMarkerSetup1
        '
        Me.UcMarkerSetup1.CurrentControl = Nothing
        Me.UcMarkerSetup1.Location = New System.Drawing.Point(192, 88)
        Me.UcMarkerSetup1.Name = "UcMarkerSetup1"
        Me.UcMarkerSetup1.Size = New System.Drawing.Size(176, 36)
        Me.UcMarkerSetup1.TabIndex = 0
        Me.UcMarkerSetup1.Title = "Marker Setup"
        Me.UcMarkerSetup1.Visible = False
        '
        'UcPortMonitor1
        '
        Me.UcPortMonitor1.CurrentControl = Nothing
        Me.UcPortMonitor1.Location = New System.Drawing.Point(376, 168)
        Me.UcPortMonitor1.Name = "UcPortMonitor1"
        Me.UcPortMonitor1.Size = New System.Drawing.Size(336, 28)
        Me.UcPortMonitor1.TabIndex = 22
        Me.UcPortMonitor1.Title = "Real-Time Port Monitor"
        '
        'UcStatusRow1
        '
        Me.UcStatusRow1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcStatusRow1.Location = New System.Drawing.Point(0, 485)
        Me.UcStatusRow1.Name = "UcStatusRow1"
        Me.UcStatusRow1.Size = New System.Drawing.Size(752, 28)
        Me.UcStatusRow1.TabIndex = 4
        '
        'cmbInfoArea
        '
        Me.cmbInfoArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbInfoArea.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmbInfoArea.Items.AddRange(New Object() {"Modulator Bias Voltage", "Length - Port 1", "Length - Port 2", "Mean DGD - Port 1", "Mean DGD - Port 2", "PMD Coeff. - Port 1", "PMD Coeff. - Port 2"})
        Me.cmbInfoArea.Location = New System.Drawing.Point(551, 8)
        Me.cmbInfoArea.Name = "cmbInfoArea"
        Me.cmbInfoArea.Size = New System.Drawing.Size(201, 21)
        Me.cmbInfoArea.TabIndex = 6
        Me.cmbInfoArea.TabStop = False
        Me.cmbInfoArea.Text = "InfoArea"
        '
        'lblInfoArea
        '
        Me.lblInfoArea.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoArea.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblInfoArea.Location = New System.Drawing.Point(553, 10)
        Me.lblInfoArea.Name = "lblInfoArea"
        Me.lblInfoArea.Size = New System.Drawing.Size(181, 17)
        Me.lblInfoArea.TabIndex = 9
        Me.lblInfoArea.Text = "Info Area Caption"
        '
        'MainMenuODA
        '
        Me.MainMenuODA.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuSystem, Me.mnuSetup, Me.mnuMeasure, Me.mnuDisplay, Me.mnuNavigation, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmRecall, Me.itmSave, Me.itmExport, Me.MenuItem16, Me.itmPrint, Me.MenuItem15, Me.itmExit})
        Me.mnuFile.Text = "&File"
        '
        'itmRecall
        '
        Me.itmRecall.Index = 0
        Me.itmRecall.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.itmRecall.Text = "&Recall..."
        '
        'itmSave
        '
        Me.itmSave.Index = 1
        Me.itmSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.itmSave.Text = "&Save..."
        '
        'itmExport
        '
        Me.itmExport.Index = 2
        Me.itmExport.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.itmExport.Text = "&Export..."
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 3
        Me.MenuItem16.Text = "-"
        '
        'itmPrint
        '
        Me.itmPrint.Index = 4
        Me.itmPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.itmPrint.Text = "&Print"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 5
        Me.MenuItem15.Text = "-"
        '
        'itmExit
        '
        Me.itmExit.Index = 6
        Me.itmExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.itmExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmMinimize})
        Me.mnuView.Text = "&View"
        '
        'itmMinimize
        '
        Me.itmMinimize.Index = 0
        Me.itmMinimize.Text = "Mi&nimize Application"
        '
        'mnuSystem
        '
        Me.mnuSystem.Index = 2
        Me.mnuSystem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmTLSOff, Me.itmTLSOn, Me.MenuItem1, Me.itmLocal, Me.itmPreset, Me.itmPresetDisplay, Me.MenuItem22, Me.itmWavemeter, Me.itmStatusLog, Me.itmConfig, Me.itmConfigDriftMonitor})
        Me.mnuSystem.Text = "S&ystem"
        '
        'itmTLSOff
        '
        Me.itmTLSOff.Index = 0
        Me.itmTLSOff.RadioCheck = True
        Me.itmTLSOff.Shortcut = System.Windows.Forms.Shortcut.Ins
        Me.itmTLSOff.Text = "Laser O&ff"
        '
        'itmTLSOn
        '
        Me.itmTLSOn.Index = 1
        Me.itmTLSOn.RadioCheck = True
        Me.itmTLSOn.Shortcut = System.Windows.Forms.Shortcut.ShiftIns
        Me.itmTLSOn.Text = "Laser O&n"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'itmLocal
        '
        Me.itmLocal.Index = 3
        Me.itmLocal.Text = "&Local"
        '
        'itmPreset
        '
        Me.itmPreset.Index = 4
        Me.itmPreset.Shortcut = System.Windows.Forms.Shortcut.CtrlDel
        Me.itmPreset.Text = "&Preset"
        '
        'itmPresetDisplay
        '
        Me.itmPresetDisplay.Index = 5
        Me.itmPresetDisplay.Shortcut = System.Windows.Forms.Shortcut.ShiftDel
        Me.itmPresetDisplay.Text = "Preset &Display Properties"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 6
        Me.MenuItem22.Text = "-"
        '
        'itmWavemeter
        '
        Me.itmWavemeter.Index = 7
        Me.itmWavemeter.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.itmWavemeter.Text = "&Wavelength Meter..."
        '
        'itmStatusLog
        '
        Me.itmStatusLog.Index = 8
        Me.itmStatusLog.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.itmStatusLog.Text = "&Status Log..."
        '
        'itmConfig
        '
        Me.itmConfig.Index = 9
        Me.itmConfig.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.itmConfig.Text = "&Config..."
        '
        'itmConfigDriftMonitor
        '
        Me.itmConfigDriftMonitor.Index = 10
        Me.itmConfigDriftMonitor.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.itmConfigDriftMonitor.Text = "&Real-Time Port Monitor..."
        '
        'mnuSetup
        '
        Me.mnuSetup.Index = 3
        Me.mnuSetup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmQuickSetup, Me.itmCDPMD, Me.itmLength, Me.MenuItem36, Me.itmPorts, Me.itmMeasRange, Me.itmNormRange, Me.MenuItem40, Me.itmSensRes, Me.itmTLS, Me.itmTrigger})
        Me.mnuSetup.Text = "&Setup"
        '
        'itmQuickSetup
        '
        Me.itmQuickSetup.Index = 0
        Me.itmQuickSetup.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftQ
        Me.itmQuickSetup.Text = "&Quick Setup..."
        '
        'itmCDPMD
        '
        Me.itmCDPMD.Index = 1
        Me.itmCDPMD.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftC
        Me.itmCDPMD.Text = "&CD / PMD..."
        '
        'itmLength
        '
        Me.itmLength.Index = 2
        Me.itmLength.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftL
        Me.itmLength.Text = "&Length..."
        '
        'MenuItem36
        '
        Me.MenuItem36.Index = 3
        Me.MenuItem36.Text = "-"
        '
        'itmPorts
        '
        Me.itmPorts.Index = 4
        Me.itmPorts.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftP
        Me.itmPorts.Text = "&Ports..."
        '
        'itmMeasRange
        '
        Me.itmMeasRange.Index = 5
        Me.itmMeasRange.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftM
        Me.itmMeasRange.Text = "&Measurement Range..."
        '
        'itmNormRange
        '
        Me.itmNormRange.Index = 6
        Me.itmNormRange.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftN
        Me.itmNormRange.Text = "&Normalization Range..."
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 7
        Me.MenuItem40.Text = "-"
        '
        'itmSensRes
        '
        Me.itmSensRes.Index = 8
        Me.itmSensRes.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftR
        Me.itmSensRes.Text = "&Sensitivity / Resolution..."
        '
        'itmTLS
        '
        Me.itmTLS.Index = 9
        Me.itmTLS.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftZ
        Me.itmTLS.Text = "L&aser Setup..."
        '
        'itmTrigger
        '
        Me.itmTrigger.Index = 10
        Me.itmTrigger.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftT
        Me.itmTrigger.Text = "&Trigger Mode..."
        '
        'mnuMeasure
        '
        Me.mnuMeasure.Index = 4
        Me.mnuMeasure.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmBeginMeas, Me.itmBeginNorm, Me.itmBeginLength, Me.itmBeginModBias, Me.MenuItem44, Me.itmCancelOperation})
        Me.mnuMeasure.Text = "&Measure"
        '
        'itmBeginMeas
        '
        Me.itmBeginMeas.Index = 0
        Me.itmBeginMeas.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.itmBeginMeas.Text = "Begin &Measurement"
        '
        'itmBeginNorm
        '
        Me.itmBeginNorm.Index = 1
        Me.itmBeginNorm.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.itmBeginNorm.Text = "Begin &Normalization..."
        '
        'itmBeginLength
        '
        Me.itmBeginLength.Index = 2
        Me.itmBeginLength.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.itmBeginLength.Text = "Begin &Length"
        '
        'itmBeginModBias
        '
        Me.itmBeginModBias.Index = 3
        Me.itmBeginModBias.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.itmBeginModBias.Text = "&Optimize Optical Modulator Bias"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 4
        Me.MenuItem44.Text = "-"
        '
        'itmCancelOperation
        '
        Me.itmCancelOperation.Index = 5
        Me.itmCancelOperation.Shortcut = System.Windows.Forms.Shortcut.ShiftF5
        Me.itmCancelOperation.Text = "&Cancel Measurement"
        '
        'mnuDisplay
        '
        Me.mnuDisplay.Index = 5
        Me.mnuDisplay.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmXScale, Me.itmYScale, Me.itmAutoscale, Me.MenuItem57, Me.itmMarkerSetup, Me.itmMarkerSearch, Me.itmMarkerFunctions, Me.MenuItem62, Me.itmDefineTrace, Me.itmSmooth, Me.itmCurveFit})
        Me.mnuDisplay.Text = "&Display"
        '
        'itmXScale
        '
        Me.itmXScale.Index = 0
        Me.itmXScale.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftX
        Me.itmXScale.Text = "&X Scale..."
        '
        'itmYScale
        '
        Me.itmYScale.Index = 1
        Me.itmYScale.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftY
        Me.itmYScale.Text = "&Y Scale..."
        '
        'itmAutoscale
        '
        Me.itmAutoscale.Index = 2
        Me.itmAutoscale.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftA
        Me.itmAutoscale.Text = "&Autoscale..."
        '
        'MenuItem57
        '
        Me.MenuItem57.Index = 3
        Me.MenuItem57.Text = "-"
        '
        'itmMarkerSetup
        '
        Me.itmMarkerSetup.Index = 4
        Me.itmMarkerSetup.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.itmMarkerSetup.Text = "&Marker Setup..."
        '
        'itmMarkerSearch
        '
        Me.itmMarkerSearch.Index = 5
        Me.itmMarkerSearch.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.itmMarkerSearch.Text = "Marker &Search..."
        '
        'itmMarkerFunctions
        '
        Me.itmMarkerFunctions.Index = 6
        Me.itmMarkerFunctions.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.itmMarkerFunctions.Text = "Marker &Functions..."
        '
        'MenuItem62
        '
        Me.MenuItem62.Index = 7
        Me.MenuItem62.Text = "-"
        '
        'itmDefineTrace
        '
        Me.itmDefineTrace.Index = 8
        Me.itmDefineTrace.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftD
        Me.itmDefineTrace.Text = "&Define Trace..."
        '
        'itmSmooth
        '
        Me.itmSmooth.Index = 9
        Me.itmSmooth.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.itmSmooth.Text = "Sm&ooth..."
        '
        'itmCurveFit
        '
        Me.itmCurveFit.Index = 10
        Me.itmCurveFit.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF
        Me.itmCurveFit.Text = "&Curve Fit..."
        '
        'mnuNavigation
        '
        Me.mnuNavigation.Index = 6
        Me.mnuNavigation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmChangeViewNext, Me.MenuItem2, Me.itmChangeView1, Me.itmChangeView2, Me.itmChangeView4, Me.MenuItem71, Me.itmNextTrace, Me.itmPreviousTrace})
        Me.mnuNavigation.Text = "&Navigation"
        '
        'itmChangeViewNext
        '
        Me.itmChangeViewNext.Index = 0
        Me.itmChangeViewNext.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftV
        Me.itmChangeViewNext.Text = "&Change View"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'itmChangeView1
        '
        Me.itmChangeView1.Index = 2
        Me.itmChangeView1.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.itmChangeView1.Text = "&One Graph"
        '
        'itmChangeView2
        '
        Me.itmChangeView2.Index = 3
        Me.itmChangeView2.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.itmChangeView2.Text = "&Two Graphs"
        '
        'itmChangeView4
        '
        Me.itmChangeView4.Index = 4
        Me.itmChangeView4.Shortcut = System.Windows.Forms.Shortcut.Ctrl4
        Me.itmChangeView4.Text = "&Four Graphs"
        '
        'MenuItem71
        '
        Me.MenuItem71.Index = 5
        Me.MenuItem71.Text = "-"
        '
        'itmNextTrace
        '
        Me.itmNextTrace.Index = 6
        Me.itmNextTrace.Text = "&Next Trace           Tab"
        '
        'itmPreviousTrace
        '
        Me.itmPreviousTrace.Index = 7
        Me.itmPreviousTrace.Text = "&Previous Trace     Shift+Tab"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 7
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itmHelp, Me.itmHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'itmHelp
        '
        Me.itmHelp.Index = 0
        Me.itmHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.itmHelp.Text = "&Users Guide..."
        '
        'itmHelpAbout
        '
        Me.itmHelpAbout.Index = 1
        Me.itmHelpAbout.Shortcut = System.Windows.Forms.Shortcut.ShiftF1
        Me.itmHelpAbout.Text = "&About..."
        '
        'AlphaPad
        '
        Me.AlphaPad.TextControl = Nothing
        '
        'ImageTimer
        '
        Me.ImageTimer.Interval = 250
        '
        'ilstSmallMessageType
        '
        Me.ilstSmallMessageType.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilstSmallMessageType.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilstSmallMessageType.ImageStream = CType(resources.GetObject("ilstSmallMessageType.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilstSmallMessageType.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlRemoted
        '
        Me.pnlRemoted.BackColor = System.Drawing.Color.Lime
        Me.pnlRemoted.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblRemoteComputer, Me.lblRemoted, Me.BtnLocal})
        Me.pnlRemoted.Location = New System.Drawing.Point(0, 32)
        Me.pnlRemoted.Name = "pnlRemoted"
        Me.pnlRemoted.Size = New System.Drawing.Size(488, 32)
        Me.pnlRemoted.TabIndex = 10
        Me.pnlRemoted.Visible = False
        '
        'lblRemoteComputer
        '
        Me.lblRemoteComputer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemoteComputer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteComputer.Location = New System.Drawing.Point(216, 8)
        Me.lblRemoteComputer.Name = "lblRemoteComputer"
        Me.lblRemoteComputer.Size = New System.Drawing.Size(200, 20)
        Me.lblRemoteComputer.TabIndex = 2
        Me.lblRemoteComputer.Text = "ComputerName"
        '
        'lblRemoted
        '
        Me.lblRemoted.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoted.Location = New System.Drawing.Point(8, 8)
        Me.lblRemoted.Name = "lblRemoted"
        Me.lblRemoted.Size = New System.Drawing.Size(208, 24)
        Me.lblRemoted.TabIndex = 0
        Me.lblRemoted.Text = "Remote User Connected:"
        '
        'BtnLocal
        '
        Me.BtnLocal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLocal.BackColor = System.Drawing.SystemColors.Control
        Me.BtnLocal.Location = New System.Drawing.Point(424, 4)
        Me.BtnLocal.Name = "BtnLocal"
        Me.BtnLocal.Size = New System.Drawing.Size(56, 24)
        Me.BtnLocal.TabIndex = 1
        Me.BtnLocal.Text = "&Local"
        '
        'timerMemoryRelease
        '
        Me.timerMemoryRelease.Enabled = True
        Me.timerMemoryRelease.Interval = 3600000
        '
        'ilst24Bit
        '
        Me.ilst24Bit.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ilst24Bit.ImageSize = New System.Drawing.Size(26, 26)
        Me.ilst24Bit.ImageStream = CType(resources.GetObject("ilst24Bit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilst24Bit.TransparentColor = System.Drawing.Color.Lime
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbtnAutoscale, Me.tbtnSep1, Me.tbtnSelect, Me.tbtnZoomXY, Me.tbtnZoomX, Me.tbtnZoomY, Me.tbtnPan, Me.tbtnSep2, Me.tbtnStart, Me.tbtnStop, Me.tbtnRepeat})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(37, 36)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ilst24Bit
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(752, 35)
        Me.ToolBar1.TabIndex = 1
        '
        'tbtnAutoscale
        '
        Me.tbtnAutoscale.ImageIndex = 0
        Me.tbtnAutoscale.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        '
        'tbtnSep1
        '
        Me.tbtnSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbtnSelect
        '
        Me.tbtnSelect.ImageIndex = 2
        Me.tbtnSelect.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'tbtnZoomXY
        '
        Me.tbtnZoomXY.ImageIndex = 4
        Me.tbtnZoomXY.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'tbtnZoomX
        '
        Me.tbtnZoomX.ImageIndex = 6
        Me.tbtnZoomX.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'tbtnZoomY
        '
        Me.tbtnZoomY.ImageIndex = 8
        Me.tbtnZoomY.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'tbtnPan
        '
        Me.tbtnPan.ImageIndex = 10
        Me.tbtnPan.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'tbtnSep2
        '
        Me.tbtnSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbtnStart
        '
        Me.tbtnStart.ImageIndex = 12
        '
        'tbtnStop
        '
        Me.tbtnStop.ImageIndex = 14
        '
        'tbtnRepeat
        '
        Me.tbtnRepeat.ImageIndex = 16
        Me.tbtnRepeat.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'formMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 513)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRightSide, Me.pnlRemoted, Me.lblInfoArea, Me.cmbInfoArea, Me.UcStatusRow1, Me.ToolBar1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenuODA
        Me.Name = "formMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Agilent 86038A - Optical Dispersion Analyzer"
        Me.pnlRightSide.ResumeLayout(False)
        Me.pnlRemoted.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
#End Region
