' Connects the instrument server to remote clients over .NET Remoting on HTTP, in both directions.
' Outbound, the public EventHandler_ methods pass instrument events to the notify methods of
' m_remoteControlObj and log any remoting failure. Inbound, each event raised by
' m_remoteControlObj is handled by a small Handles method that packs its arguments and queues a
' private worker with MainForm.BeginInvoke, so the work runs on the form's UI thread and calls
' InstServer, UIManager or ODADisp. The BlockUntilUIDone flag on the remote object is shared
' between the two halves: a handler sets it before queuing, and the worker, or the handler's own
' failure path, clears it. InitializeServer must run before clients can connect, and
' ShutdownServer must be the last call, because it sets m_remoteControlObj to Nothing.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.Engine
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Http
Imports System.IO

<Serializable()> _
Public Class RemoteServer
    ''' <summary>
    ''' The one object published to clients. WithEvents ties its events to the Handles methods
    ''' below. It is created with the class, so its handlers are wired before
    ''' InitializeRemoteServices publishes it.
    ''' </summary>
    Private WithEvents m_remoteControlObj As Agilent.RALVITRA.Ag86038x.RemoteServices.RemoteControl = New Agilent.RALVITRA.Ag86038x.RemoteServices.RemoteControl()
    ''' <summary>
    ''' Holds the ObjRef returned when InitializeRemoteServices marshals m_remoteControlObj.
    ''' </summary>
    Private m_ref1 As ObjRef
    ''' <summary>
    ''' Registered in InitializeRemoteServices, then unregistered and set to Nothing in
    ''' ShutdownServer.
    ''' </summary>
    Private m_channel As HttpChannel
    ''' <summary>
    ''' Supplies the HTTP channel settings and the ObjectUri under which m_remoteControlObj is
    ''' published.
    ''' </summary>
    Private m_InstRemoteObjects As InstrumentObjects.ODARemoting = New InstrumentObjects.ODARemoting() 'remote objects

#Region "New events to InstServer Interface"

    ' new event for the ODA server (for remote only at this time)
    'subscribe to instserver interface new events and relay to the remote server class
    Public Sub EventHandler_PresetProgress(ByVal Status As InstrumentObjects.ODACommon.enumStatus)
        ' Remoting failures are caught and logged here, so an unreachable client does not throw
        ' back into the instrument server code that raised this event. Each EventHandler_ method
        ' below follows the same pattern.
        Try
            m_remoteControlObj.PresetProgressNotify(Status)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending PresetProgress Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the trigger progress status, together with the acquisition mode it belongs to, on to
    ''' the remote client.
    ''' </summary>
    Public Sub EventHandler_TriggerProgress(ByVal eProgress As InstrumentObjects.ODACommon.enumStatus, ByVal eTriggerMode As InstrumentObjects.ODACommon.enumAcquisitionMode)
        Try
            m_remoteControlObj.TriggerProgressNotify(eProgress, eTriggerMode)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending PresetProgress Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ' new event for the ODA server (for remote only at this time)
    'subscribe to instserver interface new events and relay to the remote server class
    Public Sub EventHandler_SweepProgress(ByVal Progress As InstrumentObjects.ODACommon.enumStatus, ByVal eTestType As InstrumentObjects.ODACommon.enumTestType, ByVal eTriggerMode As InstrumentObjects.ODACommon.enumAcquisitionMode)
        ' Sends the sweep progress along with the test type and trigger mode, so the client can
        ' tell which kind of sweep the status belongs to.
        Try
            m_remoteControlObj.SweepProgressNotify(Progress, eTestType, eTriggerMode)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending SweepProgress Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the lambda-zero progress status on to the client unchanged.
    ''' </summary>
    Public Sub EventHandler_LambdaZeroProgress(ByVal eProgress As ODACommon.enumStatus)
        Try
            m_remoteControlObj.LambdaZeroProgressNotify(eProgress)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending LambdaZeroProgress Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the remaining time as a Double, together with the settling probability enum.
    ''' </summary>
    Public Sub EventHandler_LambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As InstrumentObjects.ODACommon.enumTLSSettlingProbability)
        Try
            m_remoteControlObj.LambdaZeroProbabilityNotify(dTimeRemaining, eProbability)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending LambdaZeroProbability Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The TimeSpan is sent as a Double number of seconds, with fractions kept. For example, 1
    ''' minute 30.5 seconds is sent as 90.5.
    ''' </summary>
    Public Sub EventHandler_EstimatedTestTime(ByVal sTestName As String, ByVal tsEstimate As TimeSpan)
        Try
            m_remoteControlObj.EstimatedTestTimeNotify(sTestName, tsEstimate.TotalSeconds)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending EstimatedTestTime Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only the iIndex field of each port's update structure crosses the wire, not the data itself.
    ''' The client receives two indices plus the laser and acquisition modes.
    ''' </summary>
    Public Sub EventHandler_NewDataUpdate(ByVal Port1 As Engine.tstObject.structUpdateData, ByVal Port2 As Engine.tstObject.structUpdateData, ByVal eLaserMode As InstrumentObjects.ODACommon.enumLaserMode, ByVal eAcquisitionMode As InstrumentObjects.ODACommon.enumAcquisitionMode)
        Try
            m_remoteControlObj.NewDataUpdateNotify(Port1.iIndex, Port2.iIndex, eLaserMode, eAcquisitionMode)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending NewDataUpdate Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The four values are sent grouped by monitor, not by port: Port1 power, Port2 power, Port1
    ''' drift, Port2 drift. The receiving method's parameters must follow the same order.
    ''' </summary>
    Public Sub EventHandler_NewDataUpdatePortMonitor(ByVal Port1 As Engine.tstObject.structUpdateData, ByVal Port2 As Engine.tstObject.structUpdateData)

        Try
            m_remoteControlObj.NewDataUpdatePortMonitorNotify(Port1.PowerMonitor.dData, Port2.PowerMonitor.dData, Port1.DriftMonitor.dData, Port2.DriftMonitor.dData)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending NewDataUpdatePortMonitor Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Summary and Details are joined with a colon, so "Sweep" and "done" become "Sweep:done". The
    ''' Attention and EventLog flags are not forwarded.
    ''' </summary>
    Public Sub EventHandler_NewStatus(ByVal StatusType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
        Try
            m_remoteControlObj.NewStatusNotify(Summary + ":" + Details, StatusType)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Sending NewStatus Event to a Remote Client: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

#End Region

#Region "Remote Events"

    ' ClientConnected Event
    ' this handles the ClientConnected event from the PostProcessing object model.
    ' this event is only raised when the a remote client connects to this application.
    Private Sub m_remoteControlObj_ClientConnected(ByVal clientName As String, ByVal remotingVersionNumber As String) Handles m_remoteControlObj.ClientConnected
        ' The array must match ClientConnected's parameters in count, order and type. BeginInvoke
        ' binds them only when the queued call runs.
        Dim params As Object() = {clientName, remotingVersionNumber}
        ' BeginInvoke returns at once, so the remote client's connect call does not wait for the
        ' logging and version check.
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ClientConnectedDelegate(AddressOf ClientConnected), params)
    End Sub

    ' subroutine will print a message on the status log when the remote client connects
    Private Sub ClientConnected(ByVal clientName As String, ByVal remotingVersionNumber As String)
        Try
            InstServer.LogStatus(EventLogEntryType.Information, "Client connected. Machine name = " & clientName, "", True, False)
            ' Only the major.minor parts of the two versions are compared. A mismatch logs a
            ' warning but does not refuse the client.
            If Not CheckSWVersionCompatability(MainForm.ProductVersion, remotingVersionNumber) Then
                InstServer.LogStatus(EventLogEntryType.Warning, "RemotingClient software version is incompatable with the current ODA software.", "The current version of the remoting software (" + GetMajorMinVersion(remotingVersionNumber) + ") is different than the ODA software (" + GetMajorMinVersion(MainForm.ProductVersion) + "). It is recommended that the remoting and ODA versions of software be synced up. Continuing with the current version of software may result in unspecified behavior.", True, False)
            End If
            ' Confirms the connection to the client once the version check has been logged.
            m_remoteControlObj.ConnectedStatusNotify(True) 'remote sets to false when disconnected
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Client Connected: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private Function CheckSWVersionCompatability(ByVal odaVersion As String, ByVal remotingVersion As String) As Boolean
        odaVersion = GetMajorMinVersion(odaVersion)
        remotingVersion = GetMajorMinVersion(remotingVersion)
        If odaVersion <> remotingVersion Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function GetMajorMinVersion(ByVal VersionNumber As String) As String
        Dim ind As Integer = 0
        Dim period As Integer = 0
        Dim retString As String = VersionNumber
        ind = VersionNumber.IndexOf(".")
        If (ind <> -1) Then
            ' Searches again starting just past the first period, to find the second one.
            ind = VersionNumber.IndexOf(".", ind + 1)
            If (ind <> -1) Then
                ' Substring(0, ind) stops before the second period, so the period itself is
                ' dropped.
                retString = VersionNumber.Substring(0, ind)
            End If
        End If
        Return retString
    End Function


    'ClientDisconnected Event
    ' this handles the ClientDisconnected event from the PostProcessing object model.
    ' this event is only raised when the a remote client disconnects from this application.
    Private Sub m_remoteControlObj_ClientDisconnected() Handles m_remoteControlObj.ClientDisconnected
        ' The array is empty because ClientDisconnected takes no arguments. The same holds for
        ' every other parameterless worker below.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ClientDisconnectedDelegate(AddressOf ClientDisconnected), params)
    End Sub

    ' subroutine will print a message on the status log when the remote client disconnects
    Private Sub ClientDisconnected()
        Try
            ' Only logs the event; no notification is sent back to the client.
            InstServer.LogStatus(EventLogEntryType.Information, "Client disconnected.", "", True, False)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Client Disconnected: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'Connection Check Event
    ' this handles the ConnectionCheck event from the PostProcessing object model.
    Private Sub m_remoteControlObj_ConnectionCheck() Handles m_remoteControlObj.ConnectionCheck
        ' Queues the reply on the UI thread, so a client receives a reply only while that thread
        ' is processing messages.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ConnectionCheckDelegate(AddressOf ConnectionCheck), params)
    End Sub

    ' tells the remote client that the connection is alive
    Private Sub ConnectionCheck()
        Try
            ' The only reply to a connection check is to send connected = True again.
            m_remoteControlObj.ConnectedStatusNotify(True) 'remote sets to false when disconnected
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Connection Check: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'StartSweep Event
    ' this handles the StartSweep command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_StartSweep() Handles m_remoteControlObj.StartSweep
        ' Queues the sweep start on the UI thread instead of triggering from the thread that
        ' raised the event.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.StartSweepDelegate(AddressOf StartSweep), params)
    End Sub

    ' starts a sweep measurement
    Private Sub StartSweep()
        Try
            ' The start commands differ only in the acquisition mode passed to InstServer.Trigger.
            ' ACQ_SWEEP is used here.
            InstServer.Trigger(ODACommon.enumAcquisitionMode.ACQ_SWEEP)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Start Sweep: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'StartLengthMeasurement Event
    ' this handles the StartLengthMeasurement command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_StartLengthMeasurement() Handles m_remoteControlObj.StartLengthMeasurement
        ' Same queue-to-the-UI-thread pattern as StartSweep, for a length measurement.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.StartLengthMeasurementDelegate(AddressOf StartLengthMeasurement), params)
    End Sub

    ' starts a length measurement
    Private Sub StartLengthMeasurement()
        Try
            ' Triggers ACQ_LENGTH.
            InstServer.Trigger(ODACommon.enumAcquisitionMode.ACQ_LENGTH)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Start Sweep: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'StartNormalization Event
    ' this handles the StartNormalization command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_StartNormalization() Handles m_remoteControlObj.StartNormalization
        ' Queues the normalization start on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.StartNormDelegate(AddressOf StartNormalization), params)
    End Sub

    ' starts a normalization measurement
    Private Sub StartNormalization()
        Try
            ' Checks whether the stored normalization gain data for each port starts with a valid
            ' first point. The result feeds the port-conflict check below.
            Dim IsValidRefPortOne As Boolean = InstrumentServer.InstrumentServer.CheckValidFirstPoint(InstServer.NormState.NormalizationObj.Results.Port1.Gain.RawData)
            Dim IsValidRefPortTwo As Boolean = InstrumentServer.InstrumentServer.CheckValidFirstPoint(InstServer.NormState.NormalizationObj.Results.Port2.Gain.RawData)

            ' Reads the port mode of the current measurement settings, to compare against the
            ' existing normalization data.
            Dim eCurrentPortMode As ODACommon.ePortsEnabled = InstServer.MeasState.MeasurementObj.Settings.PortMode
            Dim sPortString As String = ""

            ' Both branches trigger ACQ_THRU. A port conflict only adds an announcement, built
            ' from sPortString, that both normalization ports are being cleared.
            If (InstServer.NormPortSettingsConflict(IsValidRefPortOne, IsValidRefPortTwo, eCurrentPortMode, sPortString) = True) Then
                Call InstServer.AnnounceClearBothNormPortsToStatusLog(sPortString)
                InstServer.Trigger(ODACommon.enumAcquisitionMode.ACQ_THRU)
            Else
                InstServer.Trigger(ODACommon.enumAcquisitionMode.ACQ_THRU)
            End If
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Start Normalization: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'Abort Event
    ' this handles the Abort command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_AbortMeasurement() Handles m_remoteControlObj.AbortMeasurement
        ' Queues the abort on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.AbortMeasurementDelegate(AddressOf AbortMeasurement), params)
    End Sub

    ' aborts the current measurement
    Private Sub AbortMeasurement()
        Try
            ' Delegates the abort to InstServer.Abort.
            InstServer.Abort()
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Abort: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'Preset Event
    ' this handles the Preset command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_Preset() Handles m_remoteControlObj.Preset
        ' Queues the preset on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.PresetDelegate(AddressOf Preset), params)
    End Sub

    ' presets the instrument state
    Private Sub Preset()
        Try
            ' Presets through UIManager rather than InstServer, so the displayed state is preset
            ' along with the instrument.
            UIManager.StatePreset()
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Remote Preset: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'ModBias Event
    ' this handles the ModBias command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_ModBias() Handles m_remoteControlObj.ModBias
        ' Queues the modulator bias measurement on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ModBiasDelegate(AddressOf ModBias), params)
    End Sub

    ' starts a modulator bias measurement
    Private Sub ModBias()
        Try
            ' Triggers ACQ_MOD_BIAS.
            InstServer.Trigger(ODACommon.enumAcquisitionMode.ACQ_MOD_BIAS)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error ModBias: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub


    'Print Event
    ' this handles the Print command the PostProcessing object model.
    ' on remote
    Private Sub m_remoteControlObj_Print() Handles m_remoteControlObj.Print
        ' Queues printing on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.PrintDelegate(AddressOf RemotePrint), params)
    End Sub

    ' prints the graphs
    Private Sub RemotePrint()
        Try
            ' Prints through the main form's graph print routine.
            MainForm.PrintODAGraphCommon()
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Print: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'Recall Event
    ' This event is new for UI
    Private Sub m_remoteControlObj_Recall(ByVal filename As String) Handles m_remoteControlObj.Recall

        ' Unlike most handlers, this one validates on the calling thread and rethrows, so a
        ' missing file reaches the remote caller as an exception. BlockUntilUIDone is set first.
        ' It is cleared by the Catch on failure, or by Recall once the queued work finishes.
        Try
            m_remoteControlObj.BlockUntilUIDone = True
            ' Checks that the file exists on this machine, through FileExists.
            If Not (FileExists(filename)) Then
                m_remoteControlObj.BlockUntilUIDone = False

                ' The Catch below clears the flag again and rethrows a new ApplicationException
                ' with the same message, keeping this exception as the inner one.
                Throw New ApplicationException("State Recall Failed. File (" + filename + ") does not exist on the ODA.")
            End If
            Dim params As Object() = {filename}
            ' On success the flag stays True until Recall runs on the UI thread.
            MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.RecallDelegate(AddressOf Recall), params)
        Catch ex As Exception
            m_remoteControlObj.BlockUntilUIDone = False
            Throw New ApplicationException(ex.Message, ex)
            'should be handled in the remote client 
        End Try
    End Sub


    ' recalls the instrument state from a file
    Private Sub Recall(ByVal filename As String)

        Try
            ' Recalls the state from the file through UIManager.StateRecall, with False as the
            ' first argument.
            UIManager.StateRecall(False, filename)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error State Recall: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Placed after the Try block, so the flag is cleared whether the recall succeeded or
        ' failed.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub

    'Save Event
    ' This event is new for UI 
    Private Sub m_remoteControlObj_Save(ByVal filename As String) Handles m_remoteControlObj.Save
        ' Follows the same validate-then-queue pattern as Recall, but checks only that the target
        ' directory exists, since the file is about to be created.
        Try
            m_remoteControlObj.BlockUntilUIDone = True
            ' Splits off the directory, for example "C:\states\run1" gives "C:\states". A bare
            ' name such as "run1" gives ".", which is checked against the process's current
            ' directory.
            Dim dir As String = GetDirOnly(filename)
            If Not (DirectoryExists(dir)) Then
                m_remoteControlObj.BlockUntilUIDone = False
                Throw New ApplicationException("State Save Failed. Directory (" + filename + ") does not exist on the ODA.")
            End If
            Dim params As Object() = {filename}
            MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.SaveDelegate(AddressOf Save), params)
        Catch ex As Exception
            m_remoteControlObj.BlockUntilUIDone = False
            Throw New ApplicationException(ex.Message, ex)
        End Try
    End Sub

    ' saves the instrument state to a file
    Private Sub Save(ByVal filename As String)
        Try
            ' Appends the state-file extension when it is missing, so "run1" is saved as
            ' "run1.oda".
            If Not (filename.EndsWith(".oda")) Then
                filename = filename + ".oda"

            End If
            UIManager.StateSave(filename)

        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Abort: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Cleared after the Try block, whatever the outcome of the save.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub

    'Drift Monitor Event
    Private Sub m_remoteControlObj_DriftMonitor() Handles m_remoteControlObj.DriftMonitor
        Dim params As Object() = {}
        ' Queues the panel change on the UI thread.
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.DriftMonitorDelegate(AddressOf DriftMonitor), params)
    End Sub

    ' shows the power/phase monitor panel
    Private Sub DriftMonitor()
        Try
            ' Switches to the power/phase monitor panel only when it is not already shown.
            If UIManager.CurrentPanel <> DisplayUI.PanelName.utilPowerPhaseMonitor Then
                UIManager.CurrentPanel = DisplayUI.PanelName.utilPowerPhaseMonitor
            End If
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error DriftMonitor: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'ToggleMode Event
    Private Sub m_remoteControlObj_ToggleMode(ByVal mode As InstrumentObjects.ODACommon.eLayoutMode) Handles m_remoteControlObj.ToggleMode
        ' The layout mode is the only element in the argument array.
        Dim params As Object() = {mode}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ToggleModeDelegate(AddressOf ToggleMode), params)
    End Sub

    ' switches the display layout
    Private Sub ToggleMode(ByVal mode As InstrumentObjects.ODACommon.eLayoutMode)
        Try
            ' Switches the display layout through UIManager.ToggleLayout.
            UIManager.ToggleLayout(mode)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error ToggleMode: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'Autoscale Event
    Private Sub m_remoteControlObj_AutoScale(ByVal enabled As Boolean) Handles m_remoteControlObj.AutoScale
        ' Queues the autoscale setting on the UI thread.
        Dim params As Object() = {enabled}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.AutoscaleDelegate(AddressOf Autoscale), params)
    End Sub

    ' turns autoscaling during measurement on or off
    Private Sub Autoscale(ByVal enabled As Boolean)
        Try
            ' Sets autoscaling during measurement on the display to the client's value.
            ODADisp.AutoscaleDuringMeasurement = enabled
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Autoscale: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'DefineTrace Event
    Private Sub m_remoteControlObj_DefineTrace(ByVal graphNumber As Integer, ByVal trace As InstrumentObjects.ODACommon.eTraceLetter, ByVal port As InstrumentObjects.ODACommon.eODAPort, ByVal measurementType As InstrumentObjects.ODACommon.eMeasurementType) Handles m_remoteControlObj.DefineTrace
        ' Sets the block flag without any validation, so nothing can fail here. The flag is
        ' cleared only at the end of DefineTrace.
        m_remoteControlObj.BlockUntilUIDone = True
        Dim params As Object() = {graphNumber, trace, port, measurementType}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.DefineTraceDelegate(AddressOf DefineTrace), params)
    End Sub

    ' sets the port and measurement type of a trace
    Private Sub DefineTrace(ByVal graphNumber As Integer, ByVal trace As InstrumentObjects.ODACommon.eTraceLetter, ByVal port As InstrumentObjects.ODACommon.eODAPort, ByVal measurementType As InstrumentObjects.ODACommon.eMeasurementType)
        Try
            ' ODADisp is indexed by graph and then by trace letter. A bad index throws, is logged,
            ' and still falls through to clearing the flag.
            ODADisp(graphNumber)(trace).Port = port
            ODADisp(graphNumber)(trace).MeasurementType = measurementType

            ' Trace A is rescaled on the left Y axis. Every other trace letter is rescaled on the
            ' right Y axis.
            If trace = ODACommon.eTraceLetter.A Then
                ODADisp(graphNumber).Autoscale(ODAGraph.eAxisType.LeftYAxis)
            Else
                ODADisp(graphNumber).Autoscale(ODAGraph.eAxisType.RightYAxis)
            End If
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error DefineTrace: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Cleared after the Try block, so a failed trace definition does not leave the client
        ' blocked.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub

    'AnnounceRemote Event
    Private Sub m_remoteControlObj_AnnounceRemote(ByVal remoteHasControl As Boolean) Handles m_remoteControlObj.AnnounceRemote
        ' Queues the control-mode switch on the UI thread.
        Dim params As Object() = {remoteHasControl}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.AnnounceRemoteDelegate(AddressOf AnnounceRemote), params)
    End Sub

    ' switches the user interface between remote and local control
    Private Sub AnnounceRemote(ByVal remoteHasControl As Boolean)
        ' Compares against a True local, which is the same as testing remoteHasControl directly.
        Dim remote As Boolean = True
        Try
            If remoteHasControl = remote Then
                ' Shows the remote-control state with the client's machine name, then calls the
                ' parameterless AnnounceRemote, which tells the client through
                ' RemotingNotify(True).
                UIManager.AnnounceRemote(m_remoteControlObj.ClientMachineName)
                AnnounceRemote()
            Else
                UIManager.AnnounceLocal()
                ' Returns the UI to local control, then tells the client through
                ' RemotingNotify(False).
                AnnounceLocal()
            End If
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error AnnounceRemote: " + ex.Message, EventLogEntryType.Error)
        End Try
    End Sub

    'NewStatusLogEvent Event
    Private Sub m_remoteControlObj_NewStatusLogEvent(ByVal Exc As InstrumentObjects.ODAValidationException) Handles m_remoteControlObj.NewStatusLogEvent
        ' Queues the logging of the client's exception on the UI thread.
        Dim params As Object() = {Exc}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.NewStatusLogEventDelegate(AddressOf NewStatusLogEvent), params)
    End Sub

    ' writes the remote client's exception to the status log
    Private Sub NewStatusLogEvent(ByVal Exc As InstrumentObjects.ODAValidationException)
        ' Logs the client exception's type, summary and details, with the attention and event-log
        ' flags both False.
        InstServer.LogStatus(Exc.ErrorType, Exc.Summary, Exc.Details, False, False)
    End Sub

    'NewStatusLogMsgEvent Event
    Private Sub m_remoteControlObj_NewStatusLogMsgEvent(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As System.Diagnostics.EventLogEntryType) Handles m_remoteControlObj.NewStatusLogMsgEvent

        ' MainForm is checked for Nothing before BeginInvoke. A failure here is written only to
        ' the console, not to the status log.
        Try
            Dim params As Object() = {MsgSummary, MsgDetails, MessageType}

            ' Check to gracefully prevent receiving a message when the instrument is shutting down.
            If Not MainForm Is Nothing Then
                MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.NewStatusLogMsgDelegate(AddressOf NewStatusLogMsgEvent), params)
            End If
        Catch ex As Exception
            Console.WriteLine("Could not send a message to the LogStatus")
        End Try
    End Sub

    'NewStatusLogMsgEvent subroutine
    Private Sub NewStatusLogMsgEvent(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As System.Diagnostics.EventLogEntryType)
        ' Logs the client's message with its own entry type, with both flags False.
        InstServer.LogStatus(MessageType, MsgSummary, MsgDetails, False, False)
    End Sub

    'LaserState Event
    Private Sub m_remoteControlObj_LaserState(ByVal onOffState As InstrumentObjects.ODACommon.enumOnOff) Handles m_remoteControlObj.LaserState
        ' Queues the laser on/off change on the UI thread.
        Dim params As Object() = {onOffState}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.LaserStateDelegate(AddressOf LaserState), params)
    End Sub

    ' turns the laser on or off
    Private Sub LaserState(ByVal onOffState As InstrumentObjects.ODACommon.enumOnOff)
        Try
            ' Changes the laser state through UIManager.LaserState, with False as the second
            ' argument.
            UIManager.LaserState(onOffState, False)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Laser State: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Cleared after the Try block, whatever the outcome.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub

    'ForceLambdaZero Event
    Private Sub m_remoteControlObj_ForceLambdaZero() Handles m_remoteControlObj.ForceLambdaZero
        ' Queues the forced TLS settling on the UI thread.
        Dim params As Object() = {}
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.ForceLambdaZeroDelegate(AddressOf ForceLambdaZero), params)
    End Sub

    ' forces the tunable laser source settling
    Private Sub ForceLambdaZero()
        Try
            ' Delegates to InstServer.ForceLambdaZero.
            InstServer.ForceLambdaZero()
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error Force TLS Settling: " + ex.Message, EventLogEntryType.Error)
        End Try

    End Sub



    'FileExport Event
    Private Sub m_remoteControlObj_FileExport(ByVal filename As String) Handles m_remoteControlObj.FileExport

        ' Follows the same directory check and rethrow pattern as Save, for a CSV export.
        Try
            Dim dir As String = GetDirOnly(filename)
            m_remoteControlObj.BlockUntilUIDone = True
            If Not (DirectoryExists(dir)) Then
                m_remoteControlObj.BlockUntilUIDone = False
                Throw New ApplicationException("State Save Failed. Directory (" + filename + ") does not exist on the ODA.")
            End If
            Dim params As Object() = {filename}
            MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.FileExportDelegate(AddressOf FileExportCSV), params)
        Catch ex As Exception
            m_remoteControlObj.BlockUntilUIDone = False
            Throw New ApplicationException(ex.Message, ex)
        End Try
    End Sub

    ' exports the measurement data to a CSV file
    Private Sub FileExportCSV(ByVal filename As String)
        Try
            ' Appends ".csv" when it is missing, so "data" becomes "data.csv".
            If Not (filename.EndsWith(".csv")) Then
                filename = filename + ".csv"
            End If
            ' Exports with the argument pattern True, True, False, False, 1. The environment
            ' variant below differs only in the third argument.
            InstServer.SystemUtility.ExportCSV(filename, True, True, False, False, 1)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Cleared after the Try block, whatever the outcome.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub


    'FileExportEnviron Event
    Private Sub m_remoteControlObj_FileExportEnviron(ByVal filename As String) Handles m_remoteControlObj.FileExportEnviron
        ' Unlike FileExport, this handler neither checks the directory nor appends an extension.
        ' The filename reaches ExportCSV exactly as sent.
        Dim params As Object() = {filename}
        m_remoteControlObj.BlockUntilUIDone = True
        MainForm.BeginInvoke(New InstrumentObjects.ODARemoting.FileExportEnvironDelegate(AddressOf FileExportEnvironCSV), params)
    End Sub

    ' exports the measurement data with environment information to a CSV file
    Private Sub FileExportEnvironCSV(ByVal filename As String)
        Try
            ' Same export call as FileExportCSV, except that the third argument is True.
            InstServer.SystemUtility.ExportCSV(filename, True, True, True, False, 1)
        Catch ex As Exception
            InstServer.LogStatus("Remoting Error File Export: " + ex.Message, EventLogEntryType.Error)
        End Try
        ' Cleared after the Try block, whatever the outcome.
        m_remoteControlObj.BlockUntilUIDone = False
    End Sub


#End Region

#Region "Remote Server Interface"

    ''' <summary>
    ''' Publishes the object first, then fills in the identity properties that clients read.
    ''' ProductVersion comes from the main form, which is the same value ClientConnected compares
    ''' against the client's version.
    ''' </summary>
    Public Sub InitializeServer()
        InitializeRemoteServices()
        m_remoteControlObj.ProductVersion = MainForm.ProductVersion
        m_remoteControlObj.CompanyName = "Example Photonics Corp"
        m_remoteControlObj.ProductId = "86038A"
        m_remoteControlObj.ProductName = "Optical Dispersion Analyzer" ' for remote client SW branding
    End Sub

    ''' <summary>
    ''' Gives the remote control object its reference to the instrument server.
    ''' </summary>
    Public Sub SaveInstServerRef(ByVal refInstServer As InstrumentServer.InstrumentServer)
        m_remoteControlObj.InstrumentServer = refInstServer
    End Sub

    ' Start the Server
    Private Sub InitializeRemoteServices()
        ' register a channel with the remoting services
        ' we'll use HTTP here.
        m_channel = New HttpChannel(m_InstRemoteObjects.HttpChannel)
        ' After the channel is registered, Marshal publishes the existing m_remoteControlObj
        ' instance at ObjectUri. Every client therefore shares that single instance, and its
        ' events reach the handlers in this class.
        ChannelServices.RegisterChannel(m_channel)

        ' register an object for remoting.  Note that we are creating the Object
        ' with a new operator.  This means that, for each remote connection, this object
        ' will be created locally.
        m_ref1 = RemotingServices.Marshal(m_remoteControlObj, m_InstRemoteObjects.ObjectUri)
    End Sub

    ' Stop the Server
    Public Sub ShutdownServer()
        ' Disconnect the remote object.
        ' will stop all connections with remote clients.
        m_remoteControlObj.ConnectedStatusNotify(False)
        ' shutdown the server - disconnect object and unregister channel.
        RemotingServices.Disconnect(m_remoteControlObj)
        ' The order matters: clients are told they are disconnected while the object is still
        ' reachable, then the object is disconnected, then the channel is unregistered. Because
        ' m_remoteControlObj becomes Nothing, no other member may be called afterwards.
        ChannelServices.UnregisterChannel(m_channel)
        m_channel = Nothing

        ' de-reference the remote object, so that it can be garbage collected.
        m_remoteControlObj = Nothing
    End Sub

    ''' <summary>
    ''' Tells the client that local control is active.
    ''' </summary>
    Public Sub AnnounceLocal()
        m_remoteControlObj.RemotingNotify(False)
    End Sub

    ''' <summary>
    ''' Tells the client that remote control is active.
    ''' </summary>
    Public Sub AnnounceRemote()
        m_remoteControlObj.RemotingNotify(True)
    End Sub

    ''' <summary>
    ''' Returns False both for a missing path and for a path that names a directory. A malformed
    ''' name makes the FileInfo constructor throw, which the Recall handler's Catch rewraps.
    ''' </summary>
    Private Function FileExists(ByVal fname As String) As Boolean
        Dim flInfo As FileInfo = New FileInfo(fname)
        Return flInfo.Exists
    End Function

    ''' <summary>
    ''' Cuts at the last backslash or slash. For "C:\data\run.oda" the index is 7, and Remove(7, 8)
    ''' leaves "C:\data". With no separator the result is ".".
    ''' </summary>
    Private Function GetDirOnly(ByVal filename As String) As String
        Dim index As Integer = filename.LastIndexOfAny(New Char() {"\"c, "/"c})
        If index < 0 Then Return "."
        Dim dir As String = filename.Remove(index, filename.Length - index)
        Return dir
    End Function


    ''' <summary>
    ''' A relative path, including ".", is resolved against the process's current directory.
    ''' </summary>
    Private Function DirectoryExists(ByVal dirName As String) As Boolean
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(dirName)
        Return dirInfo.Exists
    End Function

#End Region

End Class
