' Stand-in for the instrument's remoting parts: InstrumentObjects.ODARemoting (channel settings and
' the delegates the UI marshals remote commands with) and RemoteServices.RemoteControl (the object
' published for remote clients).
Option Strict On
Option Explicit On

Imports System.Threading
Imports ODACommon = Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Namespace Agilent.RALVITRA.Ag86038x.InstrumentObjects

    ''' <summary>
    ''' Remoting settings and delegates. The HTTP port is a setting of this machine: the environment
    ''' variable ODA_REMOTING_PORT, else the default 8086.
    ''' </summary>
    Public Class ODARemoting

        Public Const DefaultHttpPort As Integer = 8086
        Public Const PortVariable As String = "ODA_REMOTING_PORT"
        Public Const DefaultObjectUri As String = "RemoteControl.soap"

        Private m_httpPort As Integer
        Private m_objectUri As String = DefaultObjectUri

        Public Sub New()
            m_httpPort = DefaultHttpPort
            Dim setting As String = Environment.GetEnvironmentVariable(PortVariable)
            Dim port As Integer
            If Not String.IsNullOrEmpty(setting) AndAlso Integer.TryParse(setting.Trim(), port) AndAlso port > 0 AndAlso port <= 65535 Then
                m_httpPort = port
            End If
        End Sub

        ''' <summary>TCP port of the HTTP channel the remote control object is published on.</summary>
        Public Property HttpChannel() As Integer
            Get
                Return m_httpPort
            End Get
            Set(ByVal value As Integer)
                If value <= 0 OrElse value > 65535 Then Throw New ArgumentOutOfRangeException("HttpChannel", value, "A TCP port is 1 to 65535.")
                m_httpPort = value
            End Set
        End Property

        ''' <summary>URI of the published remote control object: http://host:port/ObjectUri.</summary>
        Public Property ObjectUri() As String
            Get
                Return m_objectUri
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then Throw New ArgumentException("The object URI may not be empty.", "ObjectUri")
                m_objectUri = value
            End Set
        End Property

        Public Delegate Sub ClientConnectedDelegate(ByVal clientName As String, ByVal remotingVersionNumber As String)
        Public Delegate Sub ClientDisconnectedDelegate()
        Public Delegate Sub ConnectionCheckDelegate()
        Public Delegate Sub StartSweepDelegate()
        Public Delegate Sub StartLengthMeasurementDelegate()
        Public Delegate Sub StartNormDelegate()
        Public Delegate Sub AbortMeasurementDelegate()
        Public Delegate Sub PresetDelegate()
        Public Delegate Sub ModBiasDelegate()
        Public Delegate Sub PrintDelegate()
        Public Delegate Sub RecallDelegate(ByVal filename As String)
        Public Delegate Sub SaveDelegate(ByVal filename As String)
        Public Delegate Sub DriftMonitorDelegate()
        Public Delegate Sub ToggleModeDelegate(ByVal mode As ODACommon.eLayoutMode)
        Public Delegate Sub AutoscaleDelegate(ByVal enabled As Boolean)
        Public Delegate Sub DefineTraceDelegate(ByVal graphNumber As Integer, ByVal trace As ODACommon.eTraceLetter, ByVal port As ODACommon.eODAPort, ByVal measurementType As ODACommon.eMeasurementType)
        Public Delegate Sub AnnounceRemoteDelegate(ByVal remoteHasControl As Boolean)
        Public Delegate Sub NewStatusLogEventDelegate(ByVal Exc As ODAValidationException)
        Public Delegate Sub NewStatusLogMsgDelegate(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As System.Diagnostics.EventLogEntryType)
        Public Delegate Sub LaserStateDelegate(ByVal onOffState As ODACommon.enumOnOff)
        Public Delegate Sub ForceLambdaZeroDelegate()
        Public Delegate Sub FileExportDelegate(ByVal filename As String)
        Public Delegate Sub FileExportEnvironDelegate(ByVal filename As String)
    End Class

End Namespace

Namespace Agilent.RALVITRA.Ag86038x.RemoteServices

    ''' <summary>
    ''' The object published for remote clients. A client calls the Request*/Connect/Disconnect
    ''' methods, each raising the event the application handles; the application reports back
    ''' through the *Notify methods, whose latest data the client reads from the Last* properties
    ''' and, in order, from ReadNotifications. Commands the application finishes on its UI thread
    ''' set BlockUntilUIDone; their Request methods wait until it is cleared (or a timeout).
    ''' </summary>
    Public Class RemoteControl
        Inherits MarshalByRefObject

        ''' <summary>Longest time a Request method waits for the application to finish the command.</summary>
        Public Shared UIDoneTimeout As TimeSpan = TimeSpan.FromSeconds(120)
        ''' <summary>Longest time CheckConnection waits for the application's answer.</summary>
        Public Shared ConnectionCheckTimeout As TimeSpan = TimeSpan.FromSeconds(5)
        Private Const MaxQueuedNotifications As Integer = 1000

#Region "Events handled by the application"
        Public Event ClientConnected(ByVal clientName As String, ByVal remotingVersionNumber As String)
        Public Event ClientDisconnected()
        Public Event ConnectionCheck()
        Public Event StartSweep()
        Public Event StartLengthMeasurement()
        Public Event StartNormalization()
        Public Event AbortMeasurement()
        Public Event Preset()
        Public Event ModBias()
        Public Event Print()
        Public Event Recall(ByVal filename As String)
        Public Event Save(ByVal filename As String)
        Public Event DriftMonitor()
        Public Event ToggleMode(ByVal mode As ODACommon.eLayoutMode)
        Public Event AutoScale(ByVal enabled As Boolean)
        Public Event DefineTrace(ByVal graphNumber As Integer, ByVal trace As ODACommon.eTraceLetter, ByVal port As ODACommon.eODAPort, ByVal measurementType As ODACommon.eMeasurementType)
        Public Event AnnounceRemote(ByVal remoteHasControl As Boolean)
        Public Event NewStatusLogEvent(ByVal Exc As InstrumentObjects.ODAValidationException)
        Public Event NewStatusLogMsgEvent(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As System.Diagnostics.EventLogEntryType)
        Public Event LaserState(ByVal onOffState As ODACommon.enumOnOff)
        Public Event ForceLambdaZero()
        Public Event FileExport(ByVal filename As String)
        Public Event FileExportEnviron(ByVal filename As String)
#End Region

        Private ReadOnly m_lock As New Object()
        Private ReadOnly m_notifications As New Queue(Of String)
        Private m_blockUntilUIDone As Boolean
        Private m_connected As Boolean
        Private m_remoteMode As Boolean
        Private m_clientMachineName As String = ""
        Private m_companyName As String = ""
        Private m_productName As String = ""
        Private m_productVersion As String = ""
        Private m_productId As String = ""
        Private m_instrumentServer As Global.Agilent.RALVITRA.Ag86038x.InstrumentServer.InstrumentServer

        ' Latest data-update values, kept for the client (these are not queued).
        Private m_dataIndexPort1 As Integer = -1
        Private m_dataIndexPort2 As Integer = -1
        Private m_dataLaserMode As ODACommon.enumLaserMode
        Private m_dataMode As ODACommon.enumAcquisitionMode
        Private m_power1 As Double
        Private m_power2 As Double
        Private m_drift1 As Double
        Private m_drift2 As Double

        ''' <summary>The published object lives as long as the application publishes it (no lease expiry).</summary>
        Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing
        End Function

#Region "Properties"
        ''' <summary>Set while the application carries out a command on its UI thread.</summary>
        Public Property BlockUntilUIDone() As Boolean
            Get
                SyncLock m_lock
                    Return m_blockUntilUIDone
                End SyncLock
            End Get
            Set(ByVal value As Boolean)
                SyncLock m_lock
                    m_blockUntilUIDone = value
                    Monitor.PulseAll(m_lock)
                End SyncLock
            End Set
        End Property

        ''' <summary>Machine name the connected client gave in Connect.</summary>
        Public ReadOnly Property ClientMachineName() As String
            Get
                Return m_clientMachineName
            End Get
        End Property

        Public Property CompanyName() As String
            Get
                Return m_companyName
            End Get
            Set(ByVal value As String)
                m_companyName = value
            End Set
        End Property

        Public Property ProductName() As String
            Get
                Return m_productName
            End Get
            Set(ByVal value As String)
                m_productName = value
            End Set
        End Property

        Public Property ProductVersion() As String
            Get
                Return m_productVersion
            End Get
            Set(ByVal value As String)
                m_productVersion = value
            End Set
        End Property

        Public Property ProductId() As String
            Get
                Return m_productId
            End Get
            Set(ByVal value As String)
                m_productId = value
            End Set
        End Property

        ''' <summary>The application's instrument server.</summary>
        Public Property InstrumentServer() As Global.Agilent.RALVITRA.Ag86038x.InstrumentServer.InstrumentServer
            Get
                Return m_instrumentServer
            End Get
            Set(ByVal value As Global.Agilent.RALVITRA.Ag86038x.InstrumentServer.InstrumentServer)
                m_instrumentServer = value
            End Set
        End Property

        ''' <summary>True after the application confirmed the connection, false after a disconnect or shutdown.</summary>
        Public ReadOnly Property Connected() As Boolean
            Get
                SyncLock m_lock
                    Return m_connected
                End SyncLock
            End Get
        End Property

        ''' <summary>True while the application shows that a remote client has control.</summary>
        Public ReadOnly Property RemoteMode() As Boolean
            Get
                Return m_remoteMode
            End Get
        End Property

        ''' <summary>Point index of port 1 in the latest data update (-1 before any).</summary>
        Public ReadOnly Property LastDataIndexPort1() As Integer
            Get
                Return m_dataIndexPort1
            End Get
        End Property
        Public ReadOnly Property LastDataIndexPort2() As Integer
            Get
                Return m_dataIndexPort2
            End Get
        End Property
        Public ReadOnly Property LastDataLaserMode() As ODACommon.enumLaserMode
            Get
                Return m_dataLaserMode
            End Get
        End Property
        Public ReadOnly Property LastDataAcquisitionMode() As ODACommon.enumAcquisitionMode
            Get
                Return m_dataMode
            End Get
        End Property
        ''' <summary>Latest port monitor readings: power 1, power 2, drift 1, drift 2.</summary>
        Public ReadOnly Property LastPortMonitor() As Double()
            Get
                SyncLock m_lock
                    Return New Double() {m_power1, m_power2, m_drift1, m_drift2}
                End SyncLock
            End Get
        End Property
#End Region

#Region "Notifications from the application (kept for the client)"
        Private Sub AddNotification(ByVal text As String)
            SyncLock m_lock
                If m_notifications.Count >= MaxQueuedNotifications Then m_notifications.Dequeue()
                m_notifications.Enqueue(Date.Now.ToString("HH:mm:ss.fff") & " " & text)
            End SyncLock
        End Sub

        ''' <summary>Gives the notifications received since the last call, oldest first, and empties the queue.</summary>
        Public Function ReadNotifications() As String()
            SyncLock m_lock
                Dim items As String() = m_notifications.ToArray()
                m_notifications.Clear()
                Return items
            End SyncLock
        End Function

        Public Sub PresetProgressNotify(ByVal Status As ODACommon.enumStatus)
            AddNotification("PresetProgress " & Status.ToString())
        End Sub

        Public Sub TriggerProgressNotify(ByVal eProgress As ODACommon.enumStatus, ByVal eTriggerMode As ODACommon.enumAcquisitionMode)
            AddNotification("TriggerProgress " & eProgress.ToString() & " " & eTriggerMode.ToString())
        End Sub

        Public Sub SweepProgressNotify(ByVal Progress As ODACommon.enumStatus, ByVal eTestType As ODACommon.enumTestType, ByVal eTriggerMode As ODACommon.enumAcquisitionMode)
            AddNotification("SweepProgress " & Progress.ToString() & " " & eTestType.ToString() & " " & eTriggerMode.ToString())
        End Sub

        Public Sub LambdaZeroProgressNotify(ByVal eProgress As ODACommon.enumStatus)
            AddNotification("LambdaZeroProgress " & eProgress.ToString())
        End Sub

        Public Sub LambdaZeroProbabilityNotify(ByVal dTimeRemaining As Double, ByVal eProbability As ODACommon.enumTLSSettlingProbability)
            AddNotification("LambdaZeroProbability " & dTimeRemaining.ToString(Globalization.CultureInfo.InvariantCulture) & " " & eProbability.ToString())
        End Sub

        Public Sub EstimatedTestTimeNotify(ByVal sTestName As String, ByVal dSeconds As Double)
            AddNotification("EstimatedTestTime " & sTestName & " " & dSeconds.ToString(Globalization.CultureInfo.InvariantCulture))
        End Sub

        ''' <summary>Point indexes of a data update. Kept as the latest values only (one call per point).</summary>
        Public Sub NewDataUpdateNotify(ByVal iIndexPort1 As Integer, ByVal iIndexPort2 As Integer, ByVal eLaserMode As ODACommon.enumLaserMode, ByVal eAcquisitionMode As ODACommon.enumAcquisitionMode)
            SyncLock m_lock
                m_dataIndexPort1 = iIndexPort1
                m_dataIndexPort2 = iIndexPort2
                m_dataLaserMode = eLaserMode
                m_dataMode = eAcquisitionMode
            End SyncLock
        End Sub

        ''' <summary>Port monitor readings. Kept as the latest values only (they arrive continuously).</summary>
        Public Sub NewDataUpdatePortMonitorNotify(ByVal dPower1 As Double, ByVal dPower2 As Double, ByVal dDrift1 As Double, ByVal dDrift2 As Double)
            SyncLock m_lock
                m_power1 = dPower1
                m_power2 = dPower2
                m_drift1 = dDrift1
                m_drift2 = dDrift2
            End SyncLock
        End Sub

        Public Sub NewStatusNotify(ByVal sMessage As String, ByVal eType As System.Diagnostics.EventLogEntryType)
            AddNotification("NewStatus " & eType.ToString() & " " & sMessage)
        End Sub

        ''' <summary>The application confirms (True) or ends (False) the connection.</summary>
        Public Sub ConnectedStatusNotify(ByVal connected As Boolean)
            SyncLock m_lock
                m_connected = connected
                Monitor.PulseAll(m_lock)
            End SyncLock
            AddNotification("Connected " & connected.ToString())
        End Sub

        ''' <summary>The application switched to remote (True) or local (False) control.</summary>
        Public Sub RemotingNotify(ByVal remote As Boolean)
            m_remoteMode = remote
            AddNotification("Remote " & remote.ToString())
        End Sub
#End Region

#Region "Commands from the client"
        ''' <summary>Announces the client; the application answers with ConnectedStatusNotify(True).</summary>
        Public Sub Connect(ByVal clientMachineName As String, ByVal remotingVersionNumber As String)
            m_clientMachineName = If(clientMachineName, "")
            RaiseEvent ClientConnected(m_clientMachineName, If(remotingVersionNumber, ""))
        End Sub

        Public Sub Disconnect()
            SyncLock m_lock
                m_connected = False
            End SyncLock
            RaiseEvent ClientDisconnected()
            m_clientMachineName = ""
        End Sub

        ''' <summary>Asks the application whether it is alive; True when it answers within ConnectionCheckTimeout.</summary>
        Public Function CheckConnection() As Boolean
            SyncLock m_lock
                m_connected = False
            End SyncLock
            RaiseEvent ConnectionCheck()
            Dim deadline As Date = Date.UtcNow + ConnectionCheckTimeout
            SyncLock m_lock
                Do While Not m_connected
                    Dim left As TimeSpan = deadline - Date.UtcNow
                    If left <= TimeSpan.Zero Then Exit Do
                    Monitor.Wait(m_lock, left)
                Loop
                Return m_connected
            End SyncLock
        End Function

        ''' <summary>Waits until the application has cleared BlockUntilUIDone; False on timeout.</summary>
        Private Function WaitForUI() As Boolean
            Dim deadline As Date = Date.UtcNow + UIDoneTimeout
            SyncLock m_lock
                Do While m_blockUntilUIDone
                    Dim left As TimeSpan = deadline - Date.UtcNow
                    If left <= TimeSpan.Zero Then Return False
                    Monitor.Wait(m_lock, left)
                Loop
            End SyncLock
            Return True
        End Function

        Public Sub RequestStartSweep()
            RaiseEvent StartSweep()
        End Sub

        Public Sub RequestStartLengthMeasurement()
            RaiseEvent StartLengthMeasurement()
        End Sub

        Public Sub RequestStartNormalization()
            RaiseEvent StartNormalization()
        End Sub

        Public Sub RequestAbortMeasurement()
            RaiseEvent AbortMeasurement()
        End Sub

        Public Sub RequestPreset()
            RaiseEvent Preset()
        End Sub

        Public Sub RequestModBias()
            RaiseEvent ModBias()
        End Sub

        Public Sub RequestPrint()
            RaiseEvent Print()
        End Sub

        ''' <summary>Recalls a state file on the instrument; returns when the application has finished (True) or on timeout (False).</summary>
        Public Function RequestRecall(ByVal filename As String) As Boolean
            RaiseEvent Recall(filename)
            Return WaitForUI()
        End Function

        ''' <summary>Saves the state to a file on the instrument; returns when done (True) or on timeout (False).</summary>
        Public Function RequestSave(ByVal filename As String) As Boolean
            RaiseEvent Save(filename)
            Return WaitForUI()
        End Function

        Public Sub RequestDriftMonitor()
            RaiseEvent DriftMonitor()
        End Sub

        Public Sub RequestToggleMode(ByVal mode As ODACommon.eLayoutMode)
            RaiseEvent ToggleMode(mode)
        End Sub

        Public Sub RequestAutoScale(ByVal enabled As Boolean)
            RaiseEvent AutoScale(enabled)
        End Sub

        Public Function RequestDefineTrace(ByVal graphNumber As Integer, ByVal trace As ODACommon.eTraceLetter, ByVal port As ODACommon.eODAPort, ByVal measurementType As ODACommon.eMeasurementType) As Boolean
            RaiseEvent DefineTrace(graphNumber, trace, port, measurementType)
            Return WaitForUI()
        End Function

        Public Sub RequestAnnounceRemote(ByVal remoteHasControl As Boolean)
            RaiseEvent AnnounceRemote(remoteHasControl)
        End Sub

        Public Sub RequestNewStatusLogEvent(ByVal Exc As InstrumentObjects.ODAValidationException)
            RaiseEvent NewStatusLogEvent(Exc)
        End Sub

        Public Sub RequestNewStatusLogMsg(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As System.Diagnostics.EventLogEntryType)
            RaiseEvent NewStatusLogMsgEvent(MsgSummary, MsgDetails, MessageType)
        End Sub

        Public Function RequestLaserState(ByVal onOffState As ODACommon.enumOnOff) As Boolean
            ' The application clears BlockUntilUIDone when the laser command is done.
            BlockUntilUIDone = True
            RaiseEvent LaserState(onOffState)
            Return WaitForUI()
        End Function

        Public Sub RequestForceLambdaZero()
            RaiseEvent ForceLambdaZero()
        End Sub

        ''' <summary>Exports the data as CSV to a file on the instrument; returns when done (True) or on timeout (False).</summary>
        Public Function RequestFileExport(ByVal filename As String) As Boolean
            RaiseEvent FileExport(filename)
            Return WaitForUI()
        End Function

        Public Function RequestFileExportEnviron(ByVal filename As String) As Boolean
            RaiseEvent FileExportEnviron(filename)
            Return WaitForUI()
        End Function
#End Region

    End Class

End Namespace
