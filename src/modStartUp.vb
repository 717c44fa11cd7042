' Starts the dispersion analyzer and relays instrument events to the user interface and to a
' remote client. main runs the startup in order: it refuses a second copy of the process, fills in
' the error table, creates the main form and display, starts the instrument server with its
' algorithm folders, publishes the remote server, and then blocks in the message loop. Each
' instrument event arrives in a Handles method, which packs its arguments into an object array and
' passes them to InvokeUIHandler. InvokeUIHandler posts them to the UI thread and then hands the
' same array to NotifyRemoteClient on the raising thread.
Option Strict On
Option Explicit On 
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports Agilent.RALVITRA.Ag86038x.Engine

#Const ATT_SPLASH = 1
''' <summary>
''' StartUp Module for Optical Dispersion Analyzer
''' </summary>
Friend Module modStartUp
    ''' <summary>
    ''' Module fields are initialized in the order they are declared, so this delegate must stay
    ''' above the three fields that call it.
    ''' </summary>
    Public ReadOnly RegisterWindowMessageA As Func(Of String, Integer) = AddressOf Win32Api.User32.RegisterWindowMessageA
    ''' <summary>
    ''' RegisterWindowMessageA returns the same message number for the same string in every process
    ''' of the session, so other programs that register these names can exchange these messages with
    ''' this one. A failed registration gives 0.
    ''' </summary>
    Public ReadOnly WM_TS_FPKEY As Integer = RegisterWindowMessageA("WM_TS_FPKEY")
    Public ReadOnly WM_TS_FPRPG As Integer = RegisterWindowMessageA("WM_TS_FPRPG")
    Public ReadOnly WM_POWERBROADCAST As Integer = RegisterWindowMessageA("WM_POWERBROADCAST")

    ''' <summary>
    ''' Being WithEvents, each Handles method below is attached as soon as a server is assigned
    ''' here. An event raised while UIManager is still Nothing is dropped by InvokeUIHandler.
    ''' </summary>
    Public WithEvents InstServer As InstrumentServer.InstrumentServer
    Public UIManager As DisplayUI
    Public ODADisp As ODADisplay
    Public MainForm As formMain

    Public RCServer As New RemoteServer()

    ''' <summary>
    ''' GetDirectoryName returns the folder without a trailing separator, which is why AlgorithmPath
    ''' adds one.
    ''' </summary>
    Public ReadOnly AppInitialPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

    Public SplashSceen As frmSplash

    ''' <summary>
    ''' Cursor identifiers, numbered from 1. The values within this group must stay distinct from
    ''' one another.
    ''' </summary>
    Public Const CUR_SWEEPINDICATOR As Integer = 1
    Public Const CUR_MKRA_ONE As Integer = 2
    Public Const CUR_MKRA_TWO As Integer = 3
    Public Const CUR_MKRB_ONE As Integer = 4
    Public Const CUR_MKRB_TWO As Integer = 5

    ''' <summary>
    ''' Annotation identifiers: four marker annotations, their four captions and two delta captions,
    ''' numbered 1 to 10.
    ''' </summary>
    Public Const ANNO_MKRA_ONE As Integer = 1
    Public Const ANNO_MKRA_TWO As Integer = 2
    Public Const ANNO_MKRB_ONE As Integer = 3
    Public Const ANNO_MKRB_TWO As Integer = 4
    Public Const ANNO_MKRA_ONE_CAPTION As Integer = 5
    Public Const ANNO_MKRA_TWO_CAPTION As Integer = 6
    Public Const ANNO_MKRB_ONE_CAPTION As Integer = 7
    Public Const ANNO_MKRB_TWO_CAPTION As Integer = 8
    Public Const ANNO_MKRA_DELTA_CAPTION As Integer = 9
    Public Const ANNO_MKRB_DELTA_CAPTION As Integer = 10

    ''' <summary>
    ''' Plot identifiers: the reference level, then upper, lower, actual and analysis for trace A (2
    ''' to 5) and the same for trace B (6 to 9).
    ''' </summary>
    Public Const PLOT_REF_LEVEL As Integer = 1
    Public Const PLOT_TRCA_UPPER As Integer = 2
    Public Const PLOT_TRCA_LOWER As Integer = 3
    Public Const PLOT_TRCA_ACTUAL As Integer = 4
    Public Const PLOT_TRCA_ANALYSIS As Integer = 5
    Public Const PLOT_TRCB_UPPER As Integer = 6
    Public Const PLOT_TRCB_LOWER As Integer = 7
    Public Const PLOT_TRCB_ACTUAL As Integer = 8
    Public Const PLOT_TRCB_ANALYSIS As Integer = 9

    Public Const AXIS_X As Integer = 1
    Public Const AXIS_Y_LEFT As Integer = 2
    Public Const AXIS_Y_RIGHT As Integer = 3
    Public Const AXIS_REF_LEVEL As Integer = 4

    ''' <summary>
    ''' Fills in the error record. main calls this before it creates anything, so the record is set
    ''' before any other code can read it.
    ''' </summary>
    Public Sub DefineErrors()

        ERR_ODATRACE_INVALIDMEASTYPE.Number = 5001
        ERR_ODATRACE_INVALIDMEASTYPE.Description = "ODATrace.GetActualTrace can't return a trace for Measurement Type requested"
    End Sub
    ''' <summary>
    ''' Error record with a number, a description and a detail. DefineErrors leaves Detail as
    ''' Nothing.
    ''' </summary>
    Public Structure ODAUI_ErrorInfo
        Public Number As Integer
        Public Description As String
        Public Detail As String
    End Structure
    Public ERR_ODATRACE_INVALIDMEASTYPE As ODAUI_ErrorInfo

    ''' <summary>
    ''' The message loop needs a single-threaded apartment for WinForms features such as the
    ''' clipboard and drag and drop, so the entry point is marked STAThread.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
        Try
            ' Check and make sure only one instance of this program runs at one time
            If CheckForOtherInstance() Then
                MsgBox("Another instance of the Optical Dispersion Analyzer is running.", MsgBoxStyle.Exclamation, "Failed to Start Application")
                Exit Sub
            End If

            '**************************************
            ' Define All Errors
            '**************************************
            DefineErrors()
            ' The form is created before the server so that InvokeUIHandler has a target. Until
            ' Application.Run creates the window handle, InvokeUIHandler still skips the UI post,
            ' though it notifies the remote client.
            MainForm = New formMain

            ODADisp = New ODADisplay

            ' The instrument server need to be created after the UI is created because of the events
            ' being raised right away from the Instrument Server
            Dim RetVal As MsgBoxResult = MsgBoxResult.Yes
            Try
                ' RetVal is fixed at Yes, so the server is built with True.
                If RetVal = MsgBoxResult.Yes Then
                    InstServer = New InstrumentServer.InstrumentServer(True)
                Else : InstServer = New InstrumentServer.InstrumentServer(False)
                End If
                ' The algorithm sets are loaded from the smooth and curvefit folders beside the
                ' executable. Any failure in this block becomes an ApplicationException, which the
                ' outer handler shows in a message box, and main then returns without showing the
                ' form.
                InstServer.LoadAlgoritmSet(InstrumentServer.InstrumentServer.eAlgorithmSet.Smoothing, AlgorithmPath("smooth"))
                InstServer.LoadAlgoritmSet(InstrumentServer.InstrumentServer.eAlgorithmSet.CurveFit, AlgorithmPath("curvefit"))
            Catch ex As Exception
                Throw New ApplicationException("Error starting Instrument Server: " & ex.ToString())
            End Try

            ' A failure here is only written to the console, and startup goes on to the message
            ' loop.
            Try
                ' Services are being published here so the ODARDServer has access to
                ' the Instrument Server.
                RCServer.InitializeServer()
                RCServer.SaveInstServerRef(InstServer)
            Catch ex As Exception
                Console.WriteLine("modStartup: Unhandled ODA Exception for Remote Server." & ex.ToString)
            End Try

            Try
                ' Run blocks until MainForm closes. The remote server is shut down only on a
                ' normal return. If Run throws, the catch blocks below are reached and
                ' ShutdownServer is skipped.
                Application.Run(MainForm)
                ' This is here so that we can shutdown our server gracefully. The form needs to 
                ' go away first or else you'll get a bunch of WM_USER's ending up on this thread.
                RCServer.ShutdownServer()
            Catch ex As Threading.ThreadAbortException
                ' .NET raises a ThreadAbortException again at the end of the catch block, so the
                ' outer handler also catches and logs it.
                Console.WriteLine(ex.ToString())
            Catch ex As Exception
                Throw New ApplicationException("Unhandled Error in the ODA Application: " & ControlChars.CrLf & ex.ToString)
            End Try
        Catch ex As ODAUI_ObjectDoesNotExist
            Console.WriteLine(ex.Message)
        Catch ex As ODAUI_Exception
            ' Number 66 is caught but only logged; every other ODAUI_Exception number is
            ' shown in a message box.
            If ex.Number = 66 Then    ' Hack to get around the ThreadAbortExeption on UI for niCAN card
                Console.WriteLine("Caught Thread Abort: " & ex.ToString)
            Else
                MsgBox("modStartup: Unhandled ODA Exception:" & ex.ToString)
            End If
        Catch ex As System.Threading.ThreadAbortException
            Console.WriteLine("Caught Thread Abort: " & ex.ToString)
        Catch ex As ApplicationException
            MsgBox("modStartup: Unhandled ODA Application Exception:" & ex.ToString)
        Catch ex As Exception
            MsgBox("modStartup: Unhandled ODA Exception:" & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The list returned by name includes the current process, so a count above 1 means another
    ''' copy is running. Matching is by process name only, so any other program whose executable has
    ''' the same name also counts.
    ''' </summary>
    Private Function CheckForOtherInstance() As Boolean
        Dim myProcess As Process() = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        If myProcess.Length > 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True creates and shows a new splash form and hides MainForm. False closes the splash and
    ''' shows MainForm. Application.DoEvents lets the splash paint before the caller goes on with
    ''' slow work. Any exception is caught and logged, for example calling with False when no splash
    ''' exists, or calling before MainForm is created.
    ''' </summary>
    Public Sub ShowSplashScreen(ByVal IsVisible As Boolean)
        Try
            If IsVisible Then
                SplashSceen = New frmSplash
#If ATT_SPLASH = 1 Then
                SplashSceen.Show()
                SplashSceen.Visible = True
                SplashSceen.TopMost = True
#End If
                Application.DoEvents()
            Else
                SplashSceen.Close()
                SplashSceen = Nothing
            End If
#If ATT_SPLASH Then
            MainForm.Visible = Not IsVisible
#End If
        Catch
            Console.WriteLine("Early Splash Screen")
        End Try
    End Sub

    ''' <summary>
    ''' Each delegate's parameter list matches a UIManager handler. This lets BeginInvoke call it
    ''' with an object array, whose length and element types must match those parameters.
    ''' </summary>
    Public Delegate Sub delInvokableEstimatedTestTime(ByVal sTestName As String, ByVal tsEstimate As System.TimeSpan)
    Public Delegate Sub delInvokableLambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As enumTLSSettlingProbability)
    Public Delegate Sub delInvokableNewDataUpdate(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData, _
                                                  ByVal eLaserMode As enumLaserMode, ByVal eAcquisitionMode As enumAcquisitionMode)
    Public Delegate Sub delInvokableNewDataUpdatePortMonitor(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData)
    Public Delegate Sub delInvokableNewHeaterCode(ByVal eHeaterCode As enumHeaterCode, ByVal sDebugMessage As String)
    Public Delegate Sub delInvokableNewStatus(ByVal StatusType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
    Public Delegate Sub delInvokableNormalizationState(ByVal State As InstrumentServer.NormalizationValidator.eNormalzationState)
    Public Delegate Sub delInvokableOperationProgress(ByVal eProgress As enumStatus)
    Public Delegate Sub delInvokableOperationProgressSweep(ByVal eProgress As enumStatus, ByVal eTestType As enumTestType, ByVal eTriggerMode As enumAcquisitionMode)
    ''' <summary>
    ''' These narrower signatures match the display handlers, which take only the leading arguments
    ''' of the server's trigger and sweep events.
    ''' </summary>
    Public Delegate Sub delInvokableOperationProgressSweepOld(ByVal eProgress As enumStatus, ByVal eTestType As enumTestType)
    Public Delegate Sub delInvokableOperationProgressTrigger(ByVal eProgress As enumStatus, ByVal eTriggerMode As enumAcquisitionMode)

    ''' <summary>
    ''' Selects the target in both InvokeUIHandler and NotifyRemoteClient. A new entry needs a Case
    ''' in each to reach the UI or the remote client.
    ''' </summary>
    Enum eEventName
        InitializationProgress
        TriggerProgress
        SweepProgress
        LambdaZeroProgress
        LambdaZeroProbability
        NewHeaterCode
        NewDataUpdate
        EstimatedTestTime
        NewStatus
        NewDataUpdatePortMonitor
        NormalizationState
    End Enum

    ''' <summary>
    ''' Each handler packs its arguments in the order the matching delegate and remote handler
    ''' expect them.
    ''' </summary>
    Public Sub InstServer_InitializationProgress(ByVal eProgress As enumStatus) Handles InstServer.InitializationProgress
        Dim qInvokeArgs() As Object = {eProgress}
        InvokeUIHandler(eEventName.InitializationProgress, qInvokeArgs)
    End Sub
    Public Sub InstServer_SweepProgress(ByVal eProgress As enumStatus, ByVal eTestType As enumTestType, ByVal eTriggerMode As enumAcquisitionMode) Handles InstServer.SweepProgress
        ' Hack to get around the swap of query buffers.
        If (eTestType = enumTestType.SpectralScan Or eTestType = enumTestType.GroupDelay Or eTestType = enumTestType.TMS) Then
            ' The export runs synchronously on the thread that raised the event, so the UI and the
            ' remote client hear of completion only after the CSV has been written.
            If eProgress = enumStatus.Complete Then
                InstServer.SystemUtility.ExportCSV()
            End If
        End If
        Dim qInvokeArgs() As Object = {eProgress, eTestType, eTriggerMode}
        InvokeUIHandler(eEventName.SweepProgress, qInvokeArgs)
    End Sub

    Public Sub InstServer_TriggerProgress(ByVal eProgress As enumStatus, ByVal eTriggerMode As enumAcquisitionMode) Handles InstServer.TriggerProgress
        Dim qInvokeArgs() As Object = {eProgress, eTriggerMode}
        InvokeUIHandler(eEventName.TriggerProgress, qInvokeArgs)
    End Sub
    Public Sub InstServer_LambdaZeroProgress(ByVal eProgress As enumStatus) Handles InstServer.LambdaZeroProgress
        Dim qInvokeArgs() As Object = {eProgress}
        InvokeUIHandler(eEventName.LambdaZeroProgress, qInvokeArgs)
    End Sub
    Public Sub InstServer_LambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As enumTLSSettlingProbability) Handles InstServer.LambdaZeroProbability
        Dim qInvokeArgs() As Object = {dTimeRemaining, eProbability}
        InvokeUIHandler(eEventName.LambdaZeroProbability, qInvokeArgs)
    End Sub
    Public Sub InstServer_NewHeaterCode(ByVal eHeaterCode As enumHeaterCode, ByVal sDebugMessage As String) Handles InstServer.NewHeaterCode
        Dim qInvokeArgs() As Object = {eHeaterCode, sDebugMessage}
        InvokeUIHandler(eEventName.NewHeaterCode, qInvokeArgs)
    End Sub

    Public Sub InstServer_NewDataUpdate(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData, _
                                        ByVal eLaserMode As enumLaserMode, ByVal eAcquisitionMode As enumAcquisitionMode) Handles InstServer.NewDataUpdate
        Dim qInvokeArgs() As Object = {Port1, Port2, eLaserMode, eAcquisitionMode}
        InvokeUIHandler(eEventName.NewDataUpdate, qInvokeArgs)
    End Sub
    Public Sub InstServer_EstimatedTestTime(ByVal sTestName As String, ByVal tsEstimate As System.TimeSpan) Handles InstServer.EstimatedTestTime
        Dim qInvokeArgs() As Object = {sTestName, tsEstimate}
        InvokeUIHandler(eEventName.EstimatedTestTime, qInvokeArgs)
    End Sub
    Public Sub InstServer_NewStatus(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean) Handles InstServer.NewStatus
        ' The entry is written to the server's status log before it is forwarded, so it is logged
        ' even when the UI or the remote client drops it.
        InstServer.PrivateInsertStatusLogEntry(MessageType, Summary, Details, Attention, EventLog)
        Dim qInvokeArgs() As Object = {MessageType, Summary, Details, Attention, EventLog}
        InvokeUIHandler(eEventName.NewStatus, qInvokeArgs)
    End Sub

    ''' <summary>
    ''' The server's power drift data is relayed under the NewDataUpdatePortMonitor name, so the UI
    ''' and the remote client see it as port monitor data.
    ''' </summary>
    Public Sub InstServer_NewPowerDriftMonitorData(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData) Handles InstServer.NewPowerDriftMonitorData
        Dim qInvokeArgs() As Object = {Port1, Port2}
        InvokeUIHandler(eEventName.NewDataUpdatePortMonitor, qInvokeArgs)
    End Sub

    Public Sub InstServer_NormalizationState(ByVal State As InstrumentServer.NormalizationValidator.eNormalzationState) Handles InstServer.NormalizationState
        Dim qInvokeArgs() As Object = {State}
        InvokeUIHandler(eEventName.NormalizationState, qInvokeArgs)
    End Sub

    ''' <summary>
    ''' Passes a server event, which may come from a worker thread, to the display's
    ''' UIManager.EventHandler_* on the UI thread (posted through MainForm.BeginInvoke, so the
    ''' caller does not wait) and to RCServer.EventHandler_*, which notifies a remote client.
    ''' The display's trigger and sweep handlers take the older forms (status; status and test
    ''' type), so they get only the leading arguments; the remote client gets them all.
    ''' Events raised before UIManager exists, or once the main window is gone, are dropped.
    ''' </summary>
    Public Sub InvokeUIHandler(ByVal EventName As eEventName, ByVal InvokeArgs() As Object)
        ' UIManager is copied to a local so that the check and the delegate both use the same
        ' object, even if another thread reassigns the field in between. When this returns early,
        ' the remote client is not notified either.
        Dim ui As DisplayUI = UIManager
        If ui Is Nothing OrElse MainForm Is Nothing Then Exit Sub

        Dim UIHandler As System.Delegate = Nothing
        ' By default the UI receives the full argument array. Only the trigger and sweep cases
        ' trim it.
        Dim UIArgs() As Object = InvokeArgs
        Select Case EventName
            Case eEventName.InitializationProgress
                UIHandler = New delInvokableOperationProgress(AddressOf ui.EventHandler_InitializationProgress)
            Case eEventName.TriggerProgress
                UIHandler = New delInvokableOperationProgress(AddressOf ui.EventHandler_TriggerProgress)
                ' For example, TriggerProgress raised with {Complete, mode} posts {Complete} to
                ' the display, while NotifyRemoteClient still receives both values.
                UIArgs = New Object() {InvokeArgs(0)}
            Case eEventName.SweepProgress
                UIHandler = New delInvokableOperationProgressSweepOld(AddressOf ui.EventHandler_SweepProgress)
                UIArgs = New Object() {InvokeArgs(0), InvokeArgs(1)}
            Case eEventName.LambdaZeroProgress
                UIHandler = New delInvokableOperationProgress(AddressOf ui.EventHandler_LambdaZeroProgress)
            Case eEventName.LambdaZeroProbability
                UIHandler = New delInvokableLambdaZeroProbability(AddressOf ui.EventHandler_LambdaZeroProbability)
            Case eEventName.NewHeaterCode
                UIHandler = New delInvokableNewHeaterCode(AddressOf ui.EventHandler_NewHeaterCode)
            Case eEventName.NewDataUpdate
                UIHandler = New delInvokableNewDataUpdate(AddressOf ui.EventHandler_NewDataUpdate)
            Case eEventName.EstimatedTestTime
                UIHandler = New delInvokableEstimatedTestTime(AddressOf ui.EventHandler_EstimatedTestTime)
            Case eEventName.NewStatus
                UIHandler = New delInvokableNewStatus(AddressOf ui.EventHandler_NewStatus)
            Case eEventName.NewDataUpdatePortMonitor
                UIHandler = New delInvokableNewDataUpdatePortMonitor(AddressOf ui.EventHandler_NewDataUpdatePortMonitor)
            Case eEventName.NormalizationState
                UIHandler = New delInvokableNormalizationState(AddressOf ui.EventHandler_NormalizationState)
        End Select

        Try
            ' BeginInvoke needs a created, undisposed window handle. These checks drop events that
            ' come before the form is shown or after it closes.
            If Not UIHandler Is Nothing AndAlso MainForm.IsHandleCreated AndAlso Not MainForm.IsDisposed Then
                MainForm.BeginInvoke(UIHandler, UIArgs)
            End If
        Catch ex As InvalidOperationException
            ' The window was destroyed between the check and the post (shutting down).
            Console.WriteLine("modStartUp: UI gone, event dropped: " & EventName.ToString())
        End Try

        ' This runs on the raising thread after the post, whether or not the post happened, so a
        ' slow remote client delays the server thread and not the UI.
        NotifyRemoteClient(EventName, InvokeArgs)
    End Sub

    ''' <summary>
    ''' Set while this thread is in RemoteServer. A failed notification is logged through
    ''' InstServer.LogStatus, whose NewStatus comes back through InvokeUIHandler; that one is
    ''' shown on the UI but not sent on to the remote client again.
    ''' </summary>
    <ThreadStatic()> Private bNotifyingRemote As Boolean

    ''' <summary>
    ''' The ThreadStatic flag stops re-entry on the same thread. If a status message is raised
    ''' during a remote call, it still reaches the UI but is not sent to the remote client again.
    ''' Other threads are not blocked by it.
    ''' </summary>
    Private Sub NotifyRemoteClient(ByVal EventName As eEventName, ByVal Args() As Object)
        If bNotifyingRemote OrElse RCServer Is Nothing Then Exit Sub
        bNotifyingRemote = True
        Try
            Select Case EventName
                Case eEventName.InitializationProgress
                    ' InitializationProgress is passed to the remote client through its
                    ' PresetProgress handler.
                    RCServer.EventHandler_PresetProgress(DirectCast(Args(0), enumStatus))
                Case eEventName.TriggerProgress
                    RCServer.EventHandler_TriggerProgress(DirectCast(Args(0), enumStatus), DirectCast(Args(1), enumAcquisitionMode))
                Case eEventName.SweepProgress
                    RCServer.EventHandler_SweepProgress(DirectCast(Args(0), enumStatus), DirectCast(Args(1), enumTestType), DirectCast(Args(2), enumAcquisitionMode))
                Case eEventName.LambdaZeroProgress
                    RCServer.EventHandler_LambdaZeroProgress(DirectCast(Args(0), enumStatus))
                Case eEventName.LambdaZeroProbability
                    ' DirectCast unboxes only the exact boxed type. A mismatch between the packed
                    ' array and these casts throws InvalidCastException, which the catch below
                    ' logs.
                    RCServer.EventHandler_LambdaZeroProbability(DirectCast(Args(0), Double), DirectCast(Args(1), enumTLSSettlingProbability))
                Case eEventName.NewDataUpdate
                    RCServer.EventHandler_NewDataUpdate(DirectCast(Args(0), tstObject.structUpdateData), DirectCast(Args(1), tstObject.structUpdateData), _
                                                        DirectCast(Args(2), enumLaserMode), DirectCast(Args(3), enumAcquisitionMode))
                Case eEventName.EstimatedTestTime
                    RCServer.EventHandler_EstimatedTestTime(DirectCast(Args(0), String), DirectCast(Args(1), System.TimeSpan))
                Case eEventName.NewStatus
                    RCServer.EventHandler_NewStatus(DirectCast(Args(0), EventLogEntryType), DirectCast(Args(1), String), DirectCast(Args(2), String), _
                                                    DirectCast(Args(3), Boolean), DirectCast(Args(4), Boolean))
                Case eEventName.NewDataUpdatePortMonitor
                    RCServer.EventHandler_NewDataUpdatePortMonitor(DirectCast(Args(0), tstObject.structUpdateData), DirectCast(Args(1), tstObject.structUpdateData))
                Case Else
                    ' NewHeaterCode and NormalizationState have no remote notification.
            End Select
        Catch ex As Exception
            Console.WriteLine("modStartUp: remote notification failed: " & ex.Message)
        Finally
            ' The flag is cleared even after a failure, so the next event on this thread is sent
            ' to the remote client.
            bNotifyingRemote = False
        End Try
    End Sub


    Private Sub Local()
    End Sub

    ''' <summary>
    ''' Builds the path by appending the folder to the executable's directory, without checking that
    ''' it exists. For an executable in folder D, AlgorithmPath("smooth") gives D\smooth.
    ''' </summary>
    Private Function AlgorithmPath(ByVal Folder As String) As String
        Dim algPath As String = AppInitialPath & "\" & Folder
        Return algPath
    End Function
End Module
