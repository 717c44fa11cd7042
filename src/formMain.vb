' Declares the state held by the application's main window: controls kept as Friend WithEvents
' fields, so handlers in this class can bind to their events with Handles clauses, plus a few
' plain fields for load status, a spare menu, counters, a string, an FPSERVICELib control and an
' exit-prompt flag. Option Strict Off permits late binding and implicit narrowing conversions
' throughout the class, while Option Explicit On still forces every variable to be declared.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms
Imports System.xml

Imports Ag86038x_Engine

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

#End Region

#Region " Appearance "
    ''' <summary>
    ''' Assigning a new instance to any WithEvents field moves its Handles-bound handlers to the new
    ''' object, so replacing a control at run time keeps its event wiring.
    ''' </summary>
    Friend WithEvents ilst24Bit As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' without marshalling.
    ''' </summary>
    Friend WithEvents timerMemoryRelease As System.Windows.Forms.Timer
        Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents tbtnAutoscale As System.Windows.Forms.ToolBarButton
    Friend WithEvents itmHelp As System.Windows.Forms.MenuItem
    Friend WithEvents UcWizQuality1 As ucWizQuality
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents UcWizMeasType1 As ucWizMeasType
    Friend WithEvents tbtnSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents UcDUTConfig1 As ucWizDUTConfig
    Friend WithEvents itmPresetDisplay As System.Windows.Forms.MenuItem
    Friend WithEvents UcFileExport1 As ucFileExport
    Friend WithEvents tbtnSelect As System.Windows.Forms.ToolBarButton
    Friend WithEvents itmTLSOn As System.Windows.Forms.MenuItem
    Friend WithEvents tbtnZoomXY As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbtnZoomX As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbtnZoomY As System.Windows.Forms.ToolBarButton
    Friend WithEvents lblRemoteComputer As System.Windows.Forms.Label
    Friend WithEvents tbtnPan As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbtnSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlRemoted As System.Windows.Forms.Panel
    Friend WithEvents tbtnStart As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbtnStop As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbtnRepeat As System.Windows.Forms.ToolBarButton
    Friend WithEvents itmMinimize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MdiClient is the client area that hosts MDI child forms when the form acts as an MDI
    ''' container.
    ''' </summary>
    Friend WithEvents MdiClient1 As System.Windows.Forms.MdiClient
    Friend WithEvents pnlGraph As System.Windows.Forms.Panel
    ''' <summary>
    ''' Four separate fields share the ucODAGraph type, so each needs its own Handles clause or one
    ''' handler listing all four.
    ''' </summary>
    Friend WithEvents UcODAGraph1 As ucODAGraph
    Friend WithEvents UcODAGraph2 As ucODAGraph
    Friend WithEvents UcODAGraph3 As ucODAGraph
    Friend WithEvents UcStatusRow1 As ucStatusRow
    Friend WithEvents UcODAGraph4 As ucODAGraph
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UcAutoscale1 As ucAutoscale
    Friend WithEvents ilstSmallMessageType As System.Windows.Forms.ImageList
    Friend WithEvents UcLength1 As ucLength
    Friend WithEvents UcFileSave1 As ucFileSave
    Friend WithEvents UcFileOpen1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucFileOpen
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
        Friend WithEvents UcCDPMD1 As ucCDPMD
        Friend WithEvents itmRecall As System.Windows.Forms.MenuItem
        Friend WithEvents mnuFile As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Has the same type as m_MenuBackup, so either can be assigned to the form's Menu property.
    ''' </summary>
    Friend WithEvents MainMenuODA As System.Windows.Forms.MainMenu
        Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem62 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem57 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents lblInfoArea As System.Windows.Forms.Label
    Friend WithEvents cmbInfoArea As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' PrintDocument raises PrintPage once per page until the handler sets HasMorePages to False.
    ''' </summary>
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UcTLSPower1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucTLSPower
    Friend WithEvents UcMarkerFunction1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucMarkerFunction
    Friend WithEvents UcMarkerSearch1 As ucMarkerSearch
    Friend WithEvents UcMarkerSetup1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucMarkerSetup
    Friend WithEvents UcNormalize1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucNormalize
    Friend WithEvents UcSmooth1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucSmooth
    Friend WithEvents UcDefineTrace1 As ucDefineTrace
    Friend WithEvents UcWavelength1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucWavelength

#End Region

#Region "Globals"

    ''' <summary>
    ''' Integer field, zero until first assigned.
    ''' </summary>
    Private OrigMouseX As Integer

    ''' <summary>
    ''' Starts False and is Public, so code outside this class can both read and change it.
    ''' </summary>
    Public LoadComplete As Boolean

    Public m_MenuBackup As MainMenu

    ''' <summary>
    ''' Public Integer that starts at zero and can be set from outside the class.
    ''' </summary>
    Public m_PrintGraphNum As Integer

    ''' <summary>
    ''' A Const with no access modifier is Private in a class and is fixed at compile time.
    ''' </summary>
    Const TOOLBARHEIGHT As Integer = 25

    ''' <summary>
    ''' Starts as Nothing until assigned, so callers must not assume a value.
    ''' </summary>
    Public CommonAppDataReg As String

    ''' <summary>
    ''' Not declared WithEvents, so its events cannot be bound with Handles clauses, only with
    ''' AddHandler.
    ''' </summary>
    Private fp As FPSERVICELib.FPcontrol

    ''' <summary>
    ''' Starts False, like every Boolean field that has no initializer.
    ''' </summary>
    Private bNoExitPrompt As Boolean

#End Region

End Class
