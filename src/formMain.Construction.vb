' Sets up the main window: the constructor names the current thread, builds the designer controls
' and subscribes to the session-ending system event, reporting any failure in a message box.
' Dispose frees designer components before the base form cleans up.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Agilent.RALVITRA.Ag86038x.Engine
Imports Agilent.RALVITRA.Ag86038x.Engine.Common
Imports Agilent.RALVITRA.Ag86038x.Engine.modGlobal
Imports Agilent.RALVITRA.Ag86038x.Remoting
Imports System.Runtime.Remoting

Partial Public Class formMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'Required for Windows Form Designer support


#End Region

    Public Sub New()

        Try

            ' A thread name can be set only once, so a second assignment throws and lands in the
            ' catch below.
            System.Threading.Thread.CurrentThread.Name = "ODA User Interface"
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            ' SessionEnding is a static event, so this subscription keeps the form referenced
            ' until it is removed.
            AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf HandleSessionTermination

        Catch e As Exception
            ' The constructor still returns after this, leaving a possibly half-built form.
            MessageBox.Show("Unhandled Exception Starting the UI: " & e.ToString)
        Finally
        End Try
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not when called from the
        ' finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private MouseExists As Boolean = True
    Public ScreenCaptureUtil As New ScreenCapture
    ''' <summary>
    ''' The trailing backslash lets file names be appended directly.
    ''' </summary>
    Private imgPath As String = modStartUp.AppInitialPath & "\runtimeimages\"
    Public WithEvents mnuAutoscale As New System.Windows.Forms.ContextMenu
    Public colRecentDirectories As New Microsoft.VisualBasic.Collection

End Class
