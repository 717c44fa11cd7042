' Stand-in for the instrument server (InstrumentServer.InstrumentServer): the object the user
' interface drives. It simulates the instrument: triggers run on a worker thread, compute their
' results from the current settings with a simple device model and report through the events
' below (the user interface marshals them onto its own thread).
Option Strict On
Option Explicit On

Imports System.Threading
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports Agilent.RALVITRA.Ag86038x.Engine

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer

    Partial Public Class InstrumentServer

#Region "Events"
        Public Event InitializationProgress(ByVal eProgress As enumStatus)
        Public Event SweepProgress(ByVal eProgress As enumStatus, ByVal eTestType As enumTestType, ByVal eTriggerMode As enumAcquisitionMode)
        Public Event TriggerProgress(ByVal eProgress As enumStatus, ByVal eTriggerMode As enumAcquisitionMode)
        Public Event LambdaZeroProgress(ByVal eProgress As enumStatus)
        Public Event LambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As enumTLSSettlingProbability)
        Public Event NewHeaterCode(ByVal eHeaterCode As enumHeaterCode, ByVal sDebugMessage As String)
        Public Event NewDataUpdate(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData, _
                                   ByVal eLaserMode As enumLaserMode, ByVal eAcquisitionMode As enumAcquisitionMode)
        Public Event EstimatedTestTime(ByVal sTestName As String, ByVal tsEstimate As System.TimeSpan)
        Public Event NewStatus(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
        Public Event NewPowerDriftMonitorData(ByVal Port1 As tstObject.structUpdateData, ByVal Port2 As tstObject.structUpdateData)
        Public Event NormalizationState(ByVal State As NormalizationValidator.eNormalzationState)
#End Region

#Region "Nested types"
        ''' <summary>The algorithm sets LoadAlgoritmSet can load.</summary>
        Public Enum eAlgorithmSet As Integer
            Smoothing = 0
            CurveFit = 1
        End Enum
#End Region

#Region "State"
        Private ReadOnly m_Lock As New Object
        Private m_MeasState As MeasurementState
        Private m_NormState As ODANormState
        Private m_EngineState As enumEngineState = enumEngineState.PreparingInstrument
        Private m_InstrumentState As eInstrumentStatus = eInstrumentStatus.Busy
        Private m_AcquisitionMode As enumAcquisitionMode = enumAcquisitionMode.Measure
        Private m_LaserOn As Boolean
        Private m_HeaterCode As enumHeaterCode = enumHeaterCode.eHeaterCodeErrorNoLock

        ' Worker control
        Private m_Worker As Thread
        Private m_AbortRequested As Integer   ' 0/1, read and written with Interlocked
        Private m_ShuttingDown As Boolean
        Private m_LambdaZeroPending As Boolean
        Private m_HeaterSearchPending As Boolean

        ' Laser settling (lambda zero) bookkeeping
        Private m_LastLambdaZero As DateTime = DateTime.Now
        Private Const LAMBDA_ZERO_INTERVAL_MINUTES As Double = 60.0
        Private m_ProbabilityTimer As System.Threading.Timer

        Private ReadOnly m_SystemUtility As SystemUtility
        Private ReadOnly m_NormalizationValidator As NormalizationValidator
        Private ReadOnly m_Random As New Random()

        Private m_colSmoothLibrary As New Microsoft.VisualBasic.Collection
        Private m_colCurveFitLibrary As New Microsoft.VisualBasic.Collection
#End Region

#Region "Construction and initialisation"
        ''' <summary>
        ''' Creates the server. With Initialize True the (simulated) instrument starts up on a
        ''' worker: it waits for the user interface's main window, then reports
        ''' InitializationProgress InProgress and Complete (or Aborted if Abort is called first).
        ''' </summary>
        Public Sub New(ByVal Initialize As Boolean)
            m_MeasState = New MeasurementState
            m_NormState = New ODANormState
            m_SystemUtility = New SystemUtility(Me)
            m_NormalizationValidator = New NormalizationValidator(Me)
            InsertEntry(EventLogEntryType.Information, "Instrument server started", _
                        "Simulated instrument server created " & DateTime.Now.ToString("G") & ".", False, False)
            If Initialize Then
                m_EngineState = enumEngineState.PreparingInstrument
                m_InstrumentState = eInstrumentStatus.Busy
                StartWorker(AddressOf InitializeWorker, "ODA initialisation")
            Else
                m_EngineState = enumEngineState.Idle
                m_InstrumentState = eInstrumentStatus.Idle
            End If
        End Sub

        Private Sub InitializeWorker()
            Try
                ' Even an aborted start-up waits: only the user interface's handling of the
                ' final InitializationProgress closes the splash screen.
                WaitForUserInterface()
                If AbortRequested Then
                    FinishInitialization(False)
                    Return
                End If
                RaiseEvent InitializationProgress(enumStatus.InProgress)

                ' Simulated start-up: the heater of the laser locks, the laser settles.
                m_HeaterCode = enumHeaterCode.eHeaterCodeLocked
                RaiseEvent NewHeaterCode(m_HeaterCode, "Laser heater locked at set point " & HeaterSetPoint().ToString & ".")
                For i As Integer = 1 To 10
                    If AbortRequested Then Exit For
                    Thread.Sleep(80)
                Next
                m_LastLambdaZero = DateTime.Now
                FinishInitialization(Not AbortRequested)
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Instrument initialisation failed", ex.ToString, True, False)
                FinishInitialization(False)
            End Try
        End Sub

        Private Sub FinishInitialization(ByVal Completed As Boolean)
            DetectWavelengthMeter()
            SyncLock m_Lock
                m_EngineState = enumEngineState.Idle
                m_InstrumentState = eInstrumentStatus.Idle
                Interlocked.Exchange(m_AbortRequested, 0)
            End SyncLock
            If Completed Then
                RaiseEvent InitializationProgress(enumStatus.Complete)
            Else
                RaiseEvent InitializationProgress(enumStatus.Aborted)
            End If
            StartProbabilityTimer()
            RaiseProbability()
        End Sub

        ''' <summary>
        ''' Waits until the main window exists (a form in Application.OpenForms with its handle
        ''' created), and until the program's UIManager is set when that can be seen, since events
        ''' raised before the display manager exists cannot be shown and only
        ''' InitializationProgress(Complete) closes the splash screen.
        ''' </summary>
        Private Sub WaitForUserInterface()
            Dim started As DateTime = DateTime.Now
            Dim formSeenAt As DateTime = DateTime.MinValue
            Do
                If m_ShuttingDown Then Exit Do
                Dim manager As Integer = UserInterfaceManagerReady()
                ' 1: the display manager exists (the main form's Load makes it, after the
                ' window's handle).
                If manager = 1 Then Exit Do
                Dim formReady As Boolean = False
                Try
                    For Each f As Form In Application.OpenForms
                        If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso Not f.IsDisposed Then
                            formReady = True
                            Exit For
                        End If
                    Next
                Catch
                    ' The collection changed while it was read: look again next time.
                End Try
                If formReady AndAlso formSeenAt = DateTime.MinValue Then formSeenAt = DateTime.Now
                ' -1: no display manager to look at, so a settling time after the window
                ' appeared stands in for it.
                If manager = -1 AndAlso formReady AndAlso (DateTime.Now - formSeenAt).TotalMilliseconds > 1500 Then Exit Do
                ' Don't wait for ever on a program that never shows a window.
                If (DateTime.Now - started).TotalSeconds > 120 Then Exit Do
                Thread.Sleep(100)
            Loop
            Thread.Sleep(300)
        End Sub

        Private Shared s_UIManagerField As Reflection.FieldInfo
        Private Shared s_UIManagerSearched As Boolean

        ''' <summary>
        ''' 1 when the entry program has a module field named UIManager that is set, 0 when it is
        ''' still Nothing, -1 when there is no such field to look at.
        ''' </summary>
        Private Shared Function UserInterfaceManagerReady() As Integer
            Try
                If Not s_UIManagerSearched Then
                    s_UIManagerSearched = True
                    Dim asm As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
                    If asm IsNot Nothing Then
                        Dim types As Type()
                        Try
                            types = asm.GetTypes()
                        Catch ex As Reflection.ReflectionTypeLoadException
                            types = ex.Types
                        End Try
                        For Each t As Type In types
                            If t Is Nothing Then Continue For
                            Dim fi As Reflection.FieldInfo = t.GetField("UIManager", Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
                            If fi IsNot Nothing Then
                                s_UIManagerField = fi
                                Exit For
                            End If
                        Next
                    End If
                End If
                If s_UIManagerField Is Nothing Then Return -1
                If s_UIManagerField.GetValue(Nothing) IsNot Nothing Then Return 1
                Return 0
            Catch
                Return -1
            End Try
        End Function
#End Region

#Region "Public state"
        Public ReadOnly Property MeasState() As MeasurementState
            Get
                Return m_MeasState
            End Get
        End Property

        Public ReadOnly Property NormState() As ODANormState
            Get
                Return m_NormState
            End Get
        End Property

        Public ReadOnly Property EngineState() As enumEngineState
            Get
                Return m_EngineState
            End Get
        End Property

        Public ReadOnly Property InstrumentState() As eInstrumentStatus
            Get
                Return m_InstrumentState
            End Get
        End Property

        Public ReadOnly Property AcquisitionMode() As enumAcquisitionMode
            Get
                Return m_AcquisitionMode
            End Get
        End Property

        Public ReadOnly Property SystemUtility() As SystemUtility
            Get
                Return m_SystemUtility
            End Get
        End Property

        Public ReadOnly Property NormalizationValidator() As NormalizationValidator
            Get
                Return m_NormalizationValidator
            End Get
        End Property

        ''' <summary>Smoothing algorithms (keyed by ShortName, in load order).</summary>
        Public ReadOnly Property colSmoothLibrary() As Microsoft.VisualBasic.Collection
            Get
                Return m_colSmoothLibrary
            End Get
        End Property

        ''' <summary>Curve-fit algorithms (keyed by ShortName, in load order).</summary>
        Public ReadOnly Property colCurveFitLibrary() As Microsoft.VisualBasic.Collection
            Get
                Return m_colCurveFitLibrary
            End Get
        End Property

        Friend Sub ReplaceStates(ByVal Meas As MeasurementState, ByVal Norm As ODANormState)
            SyncLock m_Lock
                If Meas IsNot Nothing Then
                    ' A recalled state keeps the meter that is attached now.
                    Meas.MeasurementObj.Settings.MWMParams.Detected = m_MeasState.MeasurementObj.Settings.MWMParams.Detected
                    m_MeasState = Meas
                End If
                If Norm IsNot Nothing Then m_NormState = Norm
            End SyncLock
        End Sub

        Friend Sub RaiseNormalizationStateEvent(ByVal State As NormalizationValidator.eNormalzationState)
            RaiseEvent NormalizationState(State)
        End Sub

        Friend Sub RaiseNewStatusEvent(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            RaiseEvent NewStatus(MessageType, Summary, Details, Attention, EventLog)
        End Sub
#End Region

#Region "Worker control"
        Private ReadOnly Property AbortRequested() As Boolean
            Get
                Return Thread.VolatileRead(m_AbortRequested) <> 0 OrElse m_ShuttingDown
            End Get
        End Property

        Private Sub StartWorker(ByVal Work As ThreadStart, ByVal Name As String)
            Interlocked.Exchange(m_AbortRequested, 0)
            Dim t As New Thread(Work)
            t.IsBackground = True
            t.Name = Name
            m_Worker = t
            t.Start()
        End Sub

        ''' <summary>Sleeps in short slices; False when an abort was requested meanwhile.</summary>
        Private Function PauseFor(ByVal Milliseconds As Double) As Boolean
            Dim until As DateTime = DateTime.Now.AddMilliseconds(Milliseconds)
            Do
                If AbortRequested Then Return False
                Dim left As Double = (until - DateTime.Now).TotalMilliseconds
                If left <= 0 Then Return True
                Thread.Sleep(CInt(Math.Min(left, 50)))
            Loop
        End Function
#End Region

#Region "Trigger / Abort / Preset"
        ''' <summary>
        ''' Starts an acquisition on a worker thread and returns at once. The settings are read
        ''' here, so callers may change them again as soon as Trigger returns.
        ''' </summary>
        Public Sub Trigger(ByVal eMode As enumAcquisitionMode)
            Dim job As ThreadStart = Nothing
            Dim name As String = ""
            SyncLock m_Lock
                If m_EngineState <> enumEngineState.Idle Then
                    SafeLog(EventLogEntryType.Warning, "Instrument busy: " & AcquisitionName(eMode) & " not started", _
                            "A new acquisition can only be started while the instrument is idle (" & EngineStateName(m_EngineState) & ").", True, False)
                    Return
                End If

                Select Case eMode
                    Case enumAcquisitionMode.Measure
                        Dim plan As SweepPlan = SweepPlan.FromSettings(m_MeasState.MeasurementObj.Settings)
                        Dim lengthPlan As LengthPlan = LengthPlan.FromSettings(m_MeasState.MeasurementObj.Settings)
                        Dim repeat As Boolean = (m_MeasState.MeasurementObj.Settings.TriggerModeParams.TriggerType = eTriggerType.Repeat)
                        job = Sub() MeasureWorker(plan, lengthPlan, repeat)
                        name = "ODA measurement"
                    Case enumAcquisitionMode.Normalize
                        Dim plan As SweepPlan = NormalizationPlan()
                        Dim pda As Boolean = m_NormState.NormalizationObj.PDAEnabled
                        job = Sub() NormalizeWorker(plan, pda)
                        name = "ODA normalization"
                    Case enumAcquisitionMode.Length
                        Dim lengthPlan As LengthPlan = LengthPlan.FromSettings(m_MeasState.MeasurementObj.Settings)
                        job = Sub() LengthWorker(lengthPlan)
                        name = "ODA length"
                    Case enumAcquisitionMode.ModBias
                        job = AddressOf ModBiasWorker
                        name = "ODA modulator bias"
                    Case enumAcquisitionMode.Monitor
                        Dim plan As SweepPlan = SweepPlan.FromSettings(m_MeasState.MeasurementObj.Settings)
                        job = Sub() MonitorWorker(plan)
                        name = "ODA port monitor"
                    Case Else
                        SafeLog(EventLogEntryType.Warning, "Unknown acquisition mode: " & CInt(eMode).ToString, "", True, False)
                        Return
                End Select

                m_AcquisitionMode = eMode
                m_EngineState = enumEngineState.Measuring
                m_InstrumentState = eInstrumentStatus.Busy
                StartWorker(job, name)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Stops the running acquisition (or the initialisation). The worker ends it with
        ''' TriggerProgress(Aborted) (InitializationProgress(Aborted) during initialisation).
        ''' </summary>
        Public Sub Abort()
            Interlocked.Exchange(m_AbortRequested, 1)
        End Sub

        ''' <summary>Ends a trigger worker: engine idle first, then the final progress event.</summary>
        ''' <summary>The engine and the instrument back to idle.</summary>
        Private Sub SetIdle()
            SyncLock m_Lock
                m_EngineState = enumEngineState.Idle
                m_InstrumentState = eInstrumentStatus.Idle
            End SyncLock
        End Sub

        Private Sub EndTrigger(ByVal Mode As enumAcquisitionMode, ByVal Completed As Boolean)
            SetIdle()
            Dim aborted As Boolean = Not Completed
            Interlocked.Exchange(m_AbortRequested, 0)
            If m_ShuttingDown Then Return
            If aborted Then
                RaiseEvent TriggerProgress(enumStatus.Aborted, Mode)
            Else
                RaiseEvent TriggerProgress(enumStatus.Complete, Mode)
            End If
        End Sub

        ''' <summary>
        ''' Restores the default settings and re-initialises the instrument:
        ''' InitializationProgress InProgress, then Complete. Results and normalization data stay.
        ''' </summary>
        Public Sub Preset()
            SyncLock m_Lock
                If m_EngineState <> enumEngineState.Idle Then
                    Throw New ApplicationException("Preset is not possible while the instrument is busy (" & EngineStateName(m_EngineState) & ").")
                End If
                m_MeasState.MeasurementObj.RestoreDefaults()
                m_NormState.NormalizationObj.RestoreDefaults()
                m_EngineState = enumEngineState.PreparingInstrument
                m_InstrumentState = eInstrumentStatus.Busy
                StartWorker(AddressOf PresetWorker, "ODA preset")
            End SyncLock
        End Sub

        Private Sub PresetWorker()
            Try
                RaiseEvent InitializationProgress(enumStatus.InProgress)
                Dim ok As Boolean = PauseFor(800)
                FinishInitialization(ok)
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Preset failed", ex.ToString, True, False)
                FinishInitialization(False)
            End Try
        End Sub

        ''' <summary>Stops every worker and timer of the server (at program exit).</summary>
        Public Sub KillThreads()
            m_ShuttingDown = True
            Interlocked.Exchange(m_AbortRequested, 1)
            Dim tm As System.Threading.Timer = m_ProbabilityTimer
            m_ProbabilityTimer = Nothing
            If tm IsNot Nothing Then tm.Dispose()
            Dim t As Thread = m_Worker
            If t IsNot Nothing AndAlso t.IsAlive AndAlso Not t Is Thread.CurrentThread Then
                t.Join(2000)
            End If
            SetIdle()
        End Sub
#End Region

#Region "Laser, heater, lambda zero"
        ''' <summary>Switches the laser output on or off.</summary>
        Public Sub LaserState(ByVal Value As enumOnOff)
            Dim turnOn As Boolean = (Value = enumOnOff.On)
            If turnOn = m_LaserOn Then Return
            m_LaserOn = turnOn
            SafeLog(EventLogEntryType.Information, "Laser output " & If(turnOn, "on", "off"), "", False, False)
        End Sub

        ''' <summary>Switches the laser output off.</summary>
        Public Sub LaserOff()
            m_LaserOn = False
        End Sub

        ''' <summary>True while the laser output is on.</summary>
        Public ReadOnly Property LaserIsOn() As Boolean
            Get
                Return m_LaserOn
            End Get
        End Property

        ''' <summary>
        ''' Settles the laser (lambda zero) now; during an acquisition it runs before the next sweep.
        ''' </summary>
        Public Sub ForceLambdaZero()
            SyncLock m_Lock
                If m_EngineState <> enumEngineState.Idle Then
                    m_LambdaZeroPending = True
                    SafeLog(EventLogEntryType.Information, "Laser settling will run before the next sweep", "", False, False)
                    Return
                End If
                m_EngineState = enumEngineState.SettlingLaser
                m_InstrumentState = eInstrumentStatus.Busy
                StartWorker(AddressOf LambdaZeroWorker, "ODA laser settling")
            End SyncLock
        End Sub

        Private Sub LambdaZeroWorker()
            Try
                RunLambdaZero(enumEngineState.Idle, enumAcquisitionMode.Measure)
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Laser settling failed", ex.ToString, True, False)
            Finally
                SetIdle()
                Interlocked.Exchange(m_AbortRequested, 0)
            End Try
        End Sub

        ''' <summary>
        ''' The settling routine: LambdaZeroProgress InProgress, a phase-correction test, then the
        ''' engine returns to ReturnState and LambdaZeroProgress Complete follows.
        ''' </summary>
        Private Sub RunLambdaZero(ByVal ReturnState As enumEngineState, ByVal Mode As enumAcquisitionMode)
            m_LambdaZeroPending = False
            Dim previous As enumEngineState = m_EngineState
            m_EngineState = enumEngineState.SettlingLaser
            RaiseEvent LambdaZeroProgress(enumStatus.InProgress)
            RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.LambdaZero, Mode)
            ' Settling: the laser wavelength error decays; the routine ends when it is small.
            Dim errPm As Double = 5 + 10 * m_Random.NextDouble()
            Do While errPm > 0.05
                If Not PauseFor(60) Then Exit Do
                errPm *= 0.6
            Loop
            m_LastLambdaZero = DateTime.Now
            m_EngineState = ReturnState
            RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.LambdaZero, Mode)
            RaiseEvent LambdaZeroProgress(enumStatus.Complete)
            RaiseProbability()
        End Sub

        ''' <summary>Minutes until the laser has to settle again.</summary>
        Private Function MinutesToLambdaZero() As Double
            Dim m As Double = LAMBDA_ZERO_INTERVAL_MINUTES - (DateTime.Now - m_LastLambdaZero).TotalMinutes
            If m < 0 Then m = 0
            Return m
        End Function

        Private Sub RaiseProbability()
            If m_ShuttingDown Then Return
            Dim minutes As Double = MinutesToLambdaZero()
            Dim p As enumTLSSettlingProbability
            If minutes > 20 Then
                p = enumTLSSettlingProbability.High
            ElseIf minutes > 5 Then
                p = enumTLSSettlingProbability.Medium
            Else
                p = enumTLSSettlingProbability.Low
            End If
            RaiseEvent LambdaZeroProbability(minutes, p)
        End Sub

        Private Sub StartProbabilityTimer()
            If m_ProbabilityTimer IsNot Nothing OrElse m_ShuttingDown Then Return
            m_ProbabilityTimer = New System.Threading.Timer(AddressOf ProbabilityTick, Nothing, 30000, 30000)
        End Sub

        Private Sub ProbabilityTick(ByVal state As Object)
            Try
                If m_ShuttingDown Then Return
                RaiseProbability()
                ' Due: settle now when idle (during an acquisition it runs before the next sweep).
                If MinutesToLambdaZero() <= 0 Then ForceLambdaZero()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Searches a new set point for the laser heater: NewHeaterCode reports the search and
        ''' its result.
        ''' </summary>
        Public Sub FindHeaterSetPoint()
            SyncLock m_Lock
                If m_EngineState <> enumEngineState.Idle Then
                    SafeLog(EventLogEntryType.Warning, "Heater set point search not started: instrument busy", "", True, False)
                    Return
                End If
                m_EngineState = enumEngineState.PreparingInstrument
                m_InstrumentState = eInstrumentStatus.Busy
                StartWorker(AddressOf HeaterWorker, "ODA heater search")
            End SyncLock
        End Sub

        Private m_HeaterSetPoint As Integer = 2048

        Private Function HeaterSetPoint() As Integer
            Return m_HeaterSetPoint
        End Function

        Private Sub HeaterWorker()
            Try
                m_HeaterCode = enumHeaterCode.eHeaterCodeErrorNoLock
                RaiseEvent NewHeaterCode(m_HeaterCode, "Searching for a new heater set point...")
                SafeLog(EventLogEntryType.Information, "Searching for a new laser heater set point", "", False, False)
                ' Model: the laser's mode-hop-free window is centred where the heater code puts
                ' the chip at its target temperature, which drifts with the time of day.
                Dim ambient As Double = 25 + 3 * Math.Sin(2 * Math.PI * DateTime.Now.TimeOfDay.TotalHours / 24)
                Dim target As Double = 2048 + (25 - ambient) * 40
                ' Bisection on the temperature error over the code range 0..4095.
                Dim lo As Integer = 0, hi As Integer = 4095
                Dim aborted As Boolean = False
                Do While hi - lo > 1
                    If Not PauseFor(120) Then aborted = True : Exit Do
                    Dim mid As Integer = (lo + hi) \ 2
                    If mid < target Then lo = mid Else hi = mid
                    RaiseEvent NewHeaterCode(enumHeaterCode.eHeaterCodeErrorNoLock, "Searching heater set point: trying code " & mid.ToString)
                Loop
                If aborted Then
                    m_HeaterCode = enumHeaterCode.eHeaterCodeErrorBadModeChange
                    RaiseEvent NewHeaterCode(m_HeaterCode, "Heater set point search interrupted; set point " & m_HeaterSetPoint.ToString & " kept.")
                Else
                    m_HeaterSetPoint = hi
                    m_HeaterCode = enumHeaterCode.eHeaterCodeLocked
                    RaiseEvent NewHeaterCode(m_HeaterCode, "Laser heater locked at set point " & m_HeaterSetPoint.ToString & _
                                             " (ambient " & ambient.ToString("0.0") & " C).")
                    SafeLog(EventLogEntryType.Information, "New laser heater set point: " & m_HeaterSetPoint.ToString, _
                            "Ambient temperature " & ambient.ToString("0.0") & " C.", False, False)
                End If
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Heater set point search failed", ex.ToString, True, False)
            Finally
                SetIdle()
                Interlocked.Exchange(m_AbortRequested, 0)
            End Try
        End Sub
#End Region

#Region "Names"
        Friend Shared Function LaserModeName(ByVal Mode As enumLaserMode) As String
            If Mode = enumLaserMode.ContinuousSweep Then Return "swept"
            If Mode = enumLaserMode.SteppedWavelength Then Return "stepped"
            Return CInt(Mode).ToString
        End Function

        Friend Shared Function AcquisitionName(ByVal Mode As enumAcquisitionMode) As String
            Select Case Mode
                Case enumAcquisitionMode.Measure : Return "Measurement"
                Case enumAcquisitionMode.Normalize : Return "Normalization"
                Case enumAcquisitionMode.Length : Return "Length Measurement"
                Case enumAcquisitionMode.ModBias : Return "Optical Modulator Optimization"
                Case enumAcquisitionMode.Monitor : Return "Port Monitor"
                Case Else : Return CInt(Mode).ToString
            End Select
        End Function

        Friend Shared Function EngineStateName(ByVal State As enumEngineState) As String
            Select Case State
                Case enumEngineState.Idle : Return "idle"
                Case enumEngineState.Measuring : Return "measuring"
                Case enumEngineState.PreparingInstrument : Return "preparing the instrument"
                Case enumEngineState.SettlingLaser : Return "settling the laser"
                Case enumEngineState.eNormalizing : Return "normalizing"
                Case Else : Return CInt(State).ToString
            End Select
        End Function
#End Region

#Region "Environment"
        ''' <summary>The instrument's conditions (for exports in environmental format).</summary>
        Friend Function EnvironmentReadings() As List(Of KeyValuePair(Of String, String))
            Dim list As New List(Of KeyValuePair(Of String, String))
            Dim ambient As Double = 25 + 3 * Math.Sin(2 * Math.PI * DateTime.Now.TimeOfDay.TotalHours / 24)
            list.Add(New KeyValuePair(Of String, String)("Ambient Temperature (C)", ambient.ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
            list.Add(New KeyValuePair(Of String, String)("Laser Heater Set Point", m_HeaterSetPoint.ToString(Globalization.CultureInfo.InvariantCulture)))
            list.Add(New KeyValuePair(Of String, String)("Laser Heater Status", If(m_HeaterCode = enumHeaterCode.eHeaterCodeLocked, "Locked", "Not locked")))
            list.Add(New KeyValuePair(Of String, String)("Laser Output", If(m_LaserOn, "On", "Off")))
            list.Add(New KeyValuePair(Of String, String)("Minutes to Next Laser Settling", MinutesToLambdaZero().ToString("0.0", Globalization.CultureInfo.InvariantCulture)))
            list.Add(New KeyValuePair(Of String, String)("Modulator Bias (V)", m_NormState.NormalizationObj.ModBiasVoltage.RawDataValue.ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
            Return list
        End Function
#End Region

#Region "Algorithms"
        ''' <summary>
        ''' Loads an algorithm set into colSmoothLibrary or colCurveFitLibrary: the built-in
        ''' algorithms, then any plug-in assemblies (*.dll) found in Folder whose public classes
        ''' implement the set's interface. Keys are the ShortNames; a name already present is
        ''' skipped.
        ''' </summary>
        Public Sub LoadAlgoritmSet(ByVal AlgorithmSet As eAlgorithmSet, ByVal Folder As String)
            Dim target As Microsoft.VisualBasic.Collection
            Dim builtIns As New List(Of Object)
            Dim wanted As Type()
            If AlgorithmSet = eAlgorithmSet.Smoothing Then
                target = m_colSmoothLibrary
                builtIns.Add(New Algorithms.MovingAverageSmooth())
                builtIns.Add(New Algorithms.ThreePointSmooth())
                wanted = New Type() {GetType(PostProcessingInterfaces.ISmoothSlider), GetType(PostProcessingInterfaces.ISmooth)}
            Else
                target = m_colCurveFitLibrary
                builtIns.Add(New Algorithms.PolynomialFit(1))
                builtIns.Add(New Algorithms.PolynomialFit(2))
                builtIns.Add(New Algorithms.PolynomialFit(3))
                wanted = New Type() {GetType(PostProcessingInterfaces.ICurveFit)}
            End If

            For Each alg As Object In builtIns
                AddAlgorithm(target, alg)
            Next

            Dim dir As String = SystemUtility.LocalPath(Folder)
            If dir = "" OrElse Not IO.Directory.Exists(dir) Then Return
            For Each file As String In IO.Directory.GetFiles(dir, "*.dll")
                Try
                    Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFrom(file)
                    For Each t As Type In asm.GetExportedTypes()
                        If t.IsAbstract OrElse t.IsInterface OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
                        For Each w As Type In wanted
                            If w.IsAssignableFrom(t) Then
                                AddAlgorithm(target, Activator.CreateInstance(t))
                                Exit For
                            End If
                        Next
                    Next
                Catch ex As Exception
                    SafeLog(EventLogEntryType.Warning, "Algorithm plug-in not loaded: " & IO.Path.GetFileName(file), ex.Message, False, False)
                End Try
            Next
        End Sub

        Private Shared Sub AddAlgorithm(ByVal Target As Microsoft.VisualBasic.Collection, ByVal Algorithm As Object)
            Dim key As String = Nothing
            If TypeOf Algorithm Is PostProcessingInterfaces.ISmoothSlider Then
                key = DirectCast(Algorithm, PostProcessingInterfaces.ISmoothSlider).ShortName
            ElseIf TypeOf Algorithm Is PostProcessingInterfaces.ISmooth Then
                key = DirectCast(Algorithm, PostProcessingInterfaces.ISmooth).ShortName
            ElseIf TypeOf Algorithm Is PostProcessingInterfaces.ICurveFit Then
                key = DirectCast(Algorithm, PostProcessingInterfaces.ICurveFit).ShortName
            End If
            If String.IsNullOrEmpty(key) OrElse Target.Contains(key) Then Return
            Target.Add(Algorithm, key)
        End Sub
#End Region

#Region "Normalization helpers"
        ''' <summary>True when the array holds a first point with a value (not NaN).</summary>
        Public Shared Function CheckValidFirstPoint(ByVal Data() As Double) As Boolean
            If Data Is Nothing OrElse Data.Length = 0 Then Return False
            Return Not Double.IsNaN(Data(0)) AndAlso Not Double.IsInfinity(Data(0))
        End Function

        ''' <summary>
        ''' True when normalizing the ports of PortMode with the current normalization settings
        ''' would clear an existing normalization of the other port: both ports' data share one
        ''' wavelength axis, so the other port's data can only stay when it was taken over the
        ''' same range and points. Reason says which port and why.
        ''' </summary>
        Public Function NormPortSettingsConflict(ByVal HasPortOneNorm As Boolean, ByVal HasPortTwoNorm As Boolean, _
                                                 ByVal PortMode As ePortsEnabled, ByRef Reason As String) As Boolean
            Reason = ""
            Dim otherHasData As Boolean
            Dim otherName As String
            Select Case PortMode
                Case ePortsEnabled.Port1
                    otherHasData = HasPortTwoNorm : otherName = "Port 2"
                Case ePortsEnabled.Port2
                    otherHasData = HasPortOneNorm : otherName = "Port 1"
                Case Else
                    Return False
            End Select
            If Not otherHasData Then Return False

            Dim plan As SweepPlan = NormalizationPlan()
            Dim r As ODANormResults = m_NormState.NormalizationObj.Results
            Dim otherPort As ODANormPort = If(PortMode = ePortsEnabled.Port1, r.Port2, r.Port1)
            Dim points As Integer = otherPort.Gain.RawData.Length
            If SameAxis(r.XStart, r.XStop, points, plan.XStart, plan.XStop, plan.Points) AndAlso r.TLSMode = plan.LaserMode AndAlso _
               Math.Abs(r.RFModulationFrequency - plan.RFModulationHz) < 1 Then
                Return False
            End If
            Reason = otherName & " normalization was taken from " & r.XStart.ToString("0.000") & " to " & r.XStop.ToString("0.000") & _
                     " nm with " & points.ToString & " points (" & LaserModeName(r.TLSMode) & "); the new normalization uses " & _
                     plan.XStart.ToString("0.000") & " to " & plan.XStop.ToString("0.000") & " nm with " & plan.Points.ToString & _
                     " points (" & LaserModeName(plan.LaserMode) & "). " & otherName & " normalization will be cleared." & vbCrLf
            Return True
        End Function

        Friend Shared Function SameAxis(ByVal Start1 As Double, ByVal Stop1 As Double, ByVal Points1 As Integer, _
                                        ByVal Start2 As Double, ByVal Stop2 As Double, ByVal Points2 As Integer) As Boolean
            Return Points1 = Points2 AndAlso Math.Abs(Start1 - Start2) < 0.0005 AndAlso Math.Abs(Stop1 - Stop2) < 0.0005
        End Function

        ''' <summary>Logs that the existing normalization of both ports is being cleared.</summary>
        Public Sub AnnounceClearBothNormPortsToStatusLog(ByVal Reason As String)
            SafeLog(EventLogEntryType.Warning, "Normalization settings conflict between ports: existing normalization cleared", _
                    Reason, True, False)
        End Sub

        ''' <summary>The range and points a normalization is taken with now.</summary>
        Friend Function NormalizationPlan() As SweepPlan
            Dim n As ODANormal = m_NormState.NormalizationObj
            Dim s As ODASettings = m_MeasState.MeasurementObj.Settings
            If n.CustomNormalizationRange Then
                Return SweepPlan.Custom(s.DispersionMode, n.XStart, n.XStop, CInt(n.TracePointsSweptMode), n.IncrementSteppedMode, s)
            End If
            Return SweepPlan.FromSettings(s)
        End Function
#End Region

    End Class

End Namespace
