Imports System.Drawing.Printing
Imports System.ComponentModel

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents itmSave As System.Windows.Forms.MenuItem
    Friend WithEvents itmExport As System.Windows.Forms.MenuItem
    Friend WithEvents itmPrint As System.Windows.Forms.MenuItem
    Friend WithEvents itmExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSystem As System.Windows.Forms.MenuItem
    Friend WithEvents AlphaPad As Agilent.RALVITRA.Ag86038x.UserInterface.CalculatorKeyboard
    Friend WithEvents itmTLSOff As System.Windows.Forms.MenuItem
    Friend WithEvents pnlRightSide As System.Windows.Forms.Panel
    Friend WithEvents itmLocal As System.Windows.Forms.MenuItem
    Friend WithEvents itmPreset As System.Windows.Forms.MenuItem
    Friend WithEvents itmWavemeter As System.Windows.Forms.MenuItem
    Friend WithEvents itmStatusLog As System.Windows.Forms.MenuItem
    Friend WithEvents itmConfig As System.Windows.Forms.MenuItem
    Friend WithEvents itmConfigDriftMonitor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetup As System.Windows.Forms.MenuItem
    Friend WithEvents itmQuickSetup As System.Windows.Forms.MenuItem
    Friend WithEvents ImageTimer As System.Windows.Forms.Timer
    Friend WithEvents itmCDPMD As System.Windows.Forms.MenuItem
    Friend WithEvents itmLength As System.Windows.Forms.MenuItem
    Friend WithEvents itmPorts As System.Windows.Forms.MenuItem
    Friend WithEvents itmMeasRange As System.Windows.Forms.MenuItem
    Friend WithEvents itmNormRange As System.Windows.Forms.MenuItem
    Friend WithEvents UcNormalizationViewer1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucNormalizationViewer
    Friend WithEvents itmSensRes As System.Windows.Forms.MenuItem
    Friend WithEvents itmTLS As System.Windows.Forms.MenuItem
    Friend WithEvents itmTrigger As System.Windows.Forms.MenuItem
    Friend WithEvents UcTrigger1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucTrigger
    Friend WithEvents mnuMeasure As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDisplay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNavigation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents UcCurveFit1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucCurveFit
    Friend WithEvents itmBeginMeas As System.Windows.Forms.MenuItem
    Friend WithEvents itmBeginNorm As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents itmBeginLength As System.Windows.Forms.MenuItem
    Friend WithEvents itmCancelOperation As System.Windows.Forms.MenuItem
    Friend WithEvents UcYScale1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucYScale
    Friend WithEvents itmXScale As System.Windows.Forms.MenuItem
    Friend WithEvents UcXScale1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucXScale
    Friend WithEvents itmAutoscale As System.Windows.Forms.MenuItem
    Friend WithEvents itmMarkerSetup As System.Windows.Forms.MenuItem
    Friend WithEvents itmMarkerSearch As System.Windows.Forms.MenuItem
    Friend WithEvents itmMarkerFunctions As System.Windows.Forms.MenuItem
    Friend WithEvents UcConfig1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucConfig
    Friend WithEvents itmDefineTrace As System.Windows.Forms.MenuItem
    Friend WithEvents itmSmooth As System.Windows.Forms.MenuItem
    Friend WithEvents UcWavelengthMeter1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucWavelengthMeter
    Friend WithEvents itmCurveFit As System.Windows.Forms.MenuItem
    Friend WithEvents itmChangeViewNext As System.Windows.Forms.MenuItem
    Friend WithEvents itmChangeView1 As System.Windows.Forms.MenuItem
    Friend WithEvents UcStatusLog1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucStatusLog
    Friend WithEvents itmChangeView2 As System.Windows.Forms.MenuItem
    Friend WithEvents itmChangeView4 As System.Windows.Forms.MenuItem
    Friend WithEvents itmNextTrace As System.Windows.Forms.MenuItem
    Friend WithEvents UcPortMonitor1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucPortMonitor
    Friend WithEvents itmPreviousTrace As System.Windows.Forms.MenuItem
    Friend WithEvents itmHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents itmYScale As System.Windows.Forms.MenuItem
    Friend WithEvents UcSensRes1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucSensRes
    Friend WithEvents itmBeginModBias As System.Windows.Forms.MenuItem
    Friend WithEvents PrintAllDocuments As System.Drawing.Printing.PrintDocument
    Friend WithEvents lblRemoted As System.Windows.Forms.Label
    Friend WithEvents UcPorts1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucPorts
    Friend WithEvents BtnLocal As System.Windows.Forms.Button
#End Region

End Class
