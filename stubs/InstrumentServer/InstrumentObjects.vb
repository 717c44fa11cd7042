' Stand-in for the instrument object model's settings objects: the measurement settings
' (x axis, resolution, sensitivity, length, trigger, dispersion/port/laser mode, wavelength
' meter), their valid limits and defaults, and the validation exception their setters throw.
Option Strict On

Imports System.Runtime.Serialization

Namespace Agilent.RALVITRA.Ag86038x.InstrumentObjects

    ''' <summary>Limits, knob/button steps and default of one numeric setting.</summary>
    <Serializable()> _
    Public Class clsValidateParams
        Private m_LimitMin As Double
        Private m_LimitMax As Double
        Private m_StepButton As Double
        Private m_StepRPG As Double
        Private m_DefaultValue As Double

        Public Sub New(ByVal LimitMin As Double, ByVal LimitMax As Double, ByVal StepButton As Double, ByVal StepRPG As Double, ByVal DefaultValue As Double)
            m_LimitMin = LimitMin
            m_LimitMax = LimitMax
            m_StepButton = StepButton
            m_StepRPG = StepRPG
            m_DefaultValue = DefaultValue
        End Sub

        Public ReadOnly Property LimitMin() As Double
            Get
                Return m_LimitMin
            End Get
        End Property

        Public ReadOnly Property LimitMax() As Double
            Get
                Return m_LimitMax
            End Get
        End Property

        ''' <summary>Step of one up/down button press.</summary>
        Public ReadOnly Property StepButton() As Double
            Get
                Return m_StepButton
            End Get
        End Property

        ''' <summary>Knob (RPG) coarse multiplier: a coarse click moves this many button steps.</summary>
        Public ReadOnly Property StepRPG() As Double
            Get
                Return m_StepRPG
            End Get
        End Property

        Public ReadOnly Property DefaultValue() As Double
            Get
                Return m_DefaultValue
            End Get
        End Property

        ''' <summary>True when Value lies within the limits (a tiny tolerance absorbs float error).</summary>
        Friend Function IsValid(ByVal Value As Double) As Boolean
            Dim tol As Double = Math.Max(Math.Abs(m_LimitMax), Math.Abs(m_LimitMin)) * 0.000000000001
            Return Not Double.IsNaN(Value) AndAlso Value >= m_LimitMin - tol AndAlso Value <= m_LimitMax + tol
        End Function
    End Class

    ''' <summary>
    ''' Thrown by a setting's setter when the value is refused or adjusted. It carries the
    ''' arguments of InstrumentServer.LogStatus so the caller can log it as it stands.
    ''' </summary>
    <Serializable()> _
    Public Class ODAValidationException
        Inherits ApplicationException

        Private m_ErrorType As EventLogEntryType = EventLogEntryType.Warning
        Private m_Summary As String = ""
        Private m_Details As String = ""
        Private m_Attention As Boolean = True
        Private m_WindowsEventLog As Boolean = False

        Public Sub New()
            MyBase.New("Validation error")
        End Sub

        Public Sub New(ByVal Summary As String)
            Me.New(EventLogEntryType.Warning, Summary, "", True, False)
        End Sub

        Public Sub New(ByVal ErrorType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal WindowsEventLog As Boolean)
            MyBase.New(Summary)
            m_ErrorType = ErrorType
            m_Summary = Summary
            m_Details = Details
            m_Attention = Attention
            m_WindowsEventLog = WindowsEventLog
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            m_ErrorType = CType(info.GetInt32("ErrorType"), EventLogEntryType)
            m_Summary = info.GetString("Summary")
            m_Details = info.GetString("Details")
            m_Attention = info.GetBoolean("Attention")
            m_WindowsEventLog = info.GetBoolean("WindowsEventLog")
        End Sub

        Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.GetObjectData(info, context)
            info.AddValue("ErrorType", CInt(m_ErrorType))
            info.AddValue("Summary", m_Summary)
            info.AddValue("Details", m_Details)
            info.AddValue("Attention", m_Attention)
            info.AddValue("WindowsEventLog", m_WindowsEventLog)
        End Sub

        Public ReadOnly Property ErrorType() As EventLogEntryType
            Get
                Return m_ErrorType
            End Get
        End Property

        Public ReadOnly Property Summary() As String
            Get
                Return m_Summary
            End Get
        End Property

        Public ReadOnly Property Details() As String
            Get
                Return m_Details
            End Get
        End Property

        Public ReadOnly Property Attention() As Boolean
            Get
                Return m_Attention
            End Get
        End Property

        Public ReadOnly Property WindowsEventLog() As Boolean
            Get
                Return m_WindowsEventLog
            End Get
        End Property
    End Class

    ''' <summary>Limits and defaults shared by the settings and the normalization object.</summary>
    Friend NotInheritable Class ODALimits
        Private Sub New()
        End Sub

        ''' <summary>Tunable laser range, nm (C and L band).</summary>
        Public Const WavelengthMin As Double = 1510.0
        Public Const WavelengthMax As Double = 1640.0
        Public Const WavelengthStartDefault As Double = 1520.0
        Public Const WavelengthStopDefault As Double = 1570.0
        Public Const WavelengthStepButton As Double = 1.0
        Public Const WavelengthStepRPG As Double = 10

        ''' <summary>Stepped-mode wavelength increment, nm.</summary>
        Public Const IncrementMin As Double = 0.001
        Public Const IncrementMax As Double = 65.0
        Public Const IncrementDefault As Double = 0.1
        Public Const IncrementStepButton As Double = 0.001
        Public Const IncrementStepRPG As Double = 10

        ''' <summary>Smallest span the x-axis may have, nm, when no increment is known.</summary>
        Public Const MinimumSpan As Double = 0.002

        Public Const TracePointsSweptDefault As ODAResolution.eTracePointsSweptMode = ODAResolution.eTracePointsSweptMode.Points801

        Public Shared Function Round(ByVal Value As Double) As Double
            Return Math.Round(Value, 9)
        End Function

        Public Shared Function Fmt(ByVal Value As Double) As String
            Return Value.ToString("0.0000")
        End Function
    End Class

#Region "X axis"
    ''' <summary>Measurement wavelength range (nm).</summary>
    <Serializable()> _
    Public Class ODAXAxis
        Private m_XAxisStart As Double
        Private m_XAxisStop As Double
        Private m_ValidXAxisStartStop As clsValidateParams
        <NonSerialized()> Private m_Owner As ODASettings

        Public Sub New()
            m_ValidXAxisStartStop = New clsValidateParams(ODALimits.WavelengthMin, ODALimits.WavelengthMax, _
                ODALimits.WavelengthStepButton, ODALimits.WavelengthStepRPG, ODALimits.WavelengthStartDefault)
            RestoreDefaults()
        End Sub

        Friend Property Owner() As ODASettings
            Get
                Return m_Owner
            End Get
            Set(ByVal value As ODASettings)
                m_Owner = value
            End Set
        End Property

        Public ReadOnly Property ValidXAxisStartStop() As clsValidateParams
            Get
                Return m_ValidXAxisStartStop
            End Get
        End Property

        ''' <summary>Smallest start-stop distance: two stepped increments.</summary>
        Friend ReadOnly Property MinimumSpan() As Double
            Get
                If m_Owner IsNot Nothing AndAlso m_Owner.Resolution IsNot Nothing Then
                    Return Math.Max(ODALimits.MinimumSpan, 2 * m_Owner.Resolution.IncrementSteppedMode)
                End If
                Return ODALimits.MinimumSpan
            End Get
        End Property

        Friend ReadOnly Property Span() As Double
            Get
                Return m_XAxisStop - m_XAxisStart
            End Get
        End Property

        ''' <summary>
        ''' Start wavelength. A value outside the laser range is truncated to the range and an
        ''' ODAValidationException reports it; a start at or above the stop moves the stop up.
        ''' </summary>
        Public Property XAxisStart() As Double
            Get
                Return m_XAxisStart
            End Get
            Set(ByVal value As Double)
                SetStartStop(value, True)
            End Set
        End Property

        ''' <summary>Stop wavelength; coupled to the start like XAxisStart.</summary>
        Public Property XAxisStop() As Double
            Get
                Return m_XAxisStop
            End Get
            Set(ByVal value As Double)
                SetStartStop(value, False)
            End Set
        End Property

        Private Sub SetStartStop(ByVal value As Double, ByVal IsStart As Boolean)
            Dim v As ODAValidationException = Nothing
            Dim name As String = CStr(IIf(IsStart, "start", "stop"))
            Dim minSpan As Double = Me.MinimumSpan
            Dim lo As Double = m_ValidXAxisStartStop.LimitMin
            Dim hi As Double = m_ValidXAxisStartStop.LimitMax
            If IsStart Then hi -= minSpan Else lo += minSpan

            If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then
                Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid measurement " & name & " wavelength", _
                    "The value is not a number. The " & name & " wavelength stays at " & ODALimits.Fmt(CDbl(IIf(IsStart, m_XAxisStart, m_XAxisStop))) & " nm.", True, False)
            End If
            If value < lo OrElse value > hi Then
                Dim clamped As Double = Math.Min(hi, Math.Max(lo, value))
                v = New ODAValidationException(EventLogEntryType.Warning, _
                    "Measurement " & name & " wavelength out of range: " & ODALimits.Fmt(value) & " nm", _
                    "The " & name & " wavelength must lie between " & ODALimits.Fmt(lo) & " and " & ODALimits.Fmt(hi) & _
                    " nm. It was set to " & ODALimits.Fmt(clamped) & " nm.", True, False)
                value = clamped
            End If
            value = ODALimits.Round(value)

            If IsStart Then
                m_XAxisStart = value
                ' Couple: the stop stays at least the minimum span above the start.
                If m_XAxisStop < m_XAxisStart + minSpan Then m_XAxisStop = ODALimits.Round(m_XAxisStart + minSpan)
            Else
                m_XAxisStop = value
                If m_XAxisStart > m_XAxisStop - minSpan Then m_XAxisStart = ODALimits.Round(m_XAxisStop - minSpan)
            End If
            If m_Owner IsNot Nothing Then m_Owner.XAxisChanged()
            If v IsNot Nothing Then Throw v
        End Sub

        Public Sub RestoreDefaults()
            m_XAxisStart = ODALimits.WavelengthStartDefault
            m_XAxisStop = ODALimits.WavelengthStopDefault
            If m_Owner IsNot Nothing Then m_Owner.XAxisChanged()
        End Sub
    End Class
#End Region

#Region "Resolution"
    ''' <summary>Wavelength resolution: point count (swept), increment (stepped), RF modulation.</summary>
    <Serializable()> _
    Public Class ODAResolution

        ''' <summary>Trace points of a swept measurement; each value is the point count.</summary>
        Public Enum eTracePointsSweptMode As Integer
            Points101 = 101
            Points201 = 201
            Points401 = 401
            Points801 = 801
            Points1601 = 1601
            Points3201 = 3201
            Points6401 = 6401
        End Enum

        Private m_TracePointsSweptMode As eTracePointsSweptMode
        Private m_IncrementSteppedMode As Double
        Private m_RFModulationFrequency As Double
        Private m_AutoRFModulationFrequency As Boolean
        Private m_ValidIncrementSteppedMode As clsValidateParams
        Private m_ValidRFModulationFrequency As clsValidateParams
        <NonSerialized()> Private m_Owner As ODASettings

        Public Sub New()
            m_ValidIncrementSteppedMode = New clsValidateParams(ODALimits.IncrementMin, ODALimits.IncrementMax, _
                ODALimits.IncrementStepButton, ODALimits.IncrementStepRPG, ODALimits.IncrementDefault)
            ' Hz: 10 MHz to 2.5 GHz, 10 MHz per button press, 1 MHz per knob click, 1 GHz default.
            m_ValidRFModulationFrequency = New clsValidateParams(10000000.0, 2500000000.0, 10000000.0, 1000000.0, 1000000000.0)
            RestoreDefaults()
        End Sub

        Friend Property Owner() As ODASettings
            Get
                Return m_Owner
            End Get
            Set(ByVal value As ODASettings)
                m_Owner = value
            End Set
        End Property

        Public ReadOnly Property ValidIncrementSteppedMode() As clsValidateParams
            Get
                Return m_ValidIncrementSteppedMode
            End Get
        End Property

        Public ReadOnly Property ValidRFModulationFrequency() As clsValidateParams
            Get
                Return m_ValidRFModulationFrequency
            End Get
        End Property

        Public Property TracePointsSweptMode() As eTracePointsSweptMode
            Get
                Return m_TracePointsSweptMode
            End Get
            Set(ByVal value As eTracePointsSweptMode)
                If Not [Enum].IsDefined(GetType(eTracePointsSweptMode), value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid swept trace points: " & CInt(value).ToString, _
                        "The swept trace points stay at " & CInt(m_TracePointsSweptMode).ToString & ".", True, False)
                End If
                m_TracePointsSweptMode = value
            End Set
        End Property

        ''' <summary>Swept-mode increment, derived from the span and the point count (nm).</summary>
        Friend ReadOnly Property IncrementSweptMode() As Double
            Get
                Dim span As Double = ODALimits.WavelengthStopDefault - ODALimits.WavelengthStartDefault
                If m_Owner IsNot Nothing Then span = m_Owner.XAxisParams.Span
                Return span / (CInt(m_TracePointsSweptMode) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Stepped-mode wavelength increment (nm). A value outside the limits, or one giving fewer
        ''' than 3 points over the span, is refused: the old value stays and an
        ''' ODAValidationException says why.
        ''' </summary>
        Public Property IncrementSteppedMode() As Double
            Get
                Return m_IncrementSteppedMode
            End Get
            Set(ByVal value As Double)
                Dim maxInc As Double = m_ValidIncrementSteppedMode.LimitMax
                If m_Owner IsNot Nothing Then maxInc = Math.Min(maxInc, m_Owner.XAxisParams.Span / 2)
                If Double.IsNaN(value) OrElse value < m_ValidIncrementSteppedMode.LimitMin - 0.000000001 OrElse value > maxInc + 0.000000001 Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, _
                        "Invalid wavelength increment: " & value.ToString("0.0000") & " nm", _
                        "The stepped-mode wavelength increment must lie between " & m_ValidIncrementSteppedMode.LimitMin.ToString("0.0000") & _
                        " and " & maxInc.ToString("0.0000") & " nm (at least 3 points over the measurement range). It stays at " & _
                        m_IncrementSteppedMode.ToString("0.0000") & " nm.", True, False)
                End If
                m_IncrementSteppedMode = ODALimits.Round(value)
            End Set
        End Property

        ''' <summary>Stepped-mode trace points over the current span.</summary>
        Friend ReadOnly Property TracePointsSteppedMode() As Integer
            Get
                Dim span As Double = ODALimits.WavelengthStopDefault - ODALimits.WavelengthStartDefault
                If m_Owner IsNot Nothing Then span = m_Owner.XAxisParams.Span
                Return CInt(Math.Floor(Math.Round(span / m_IncrementSteppedMode, 6))) + 1
            End Get
        End Property

        ''' <summary>RF modulation frequency (Hz).</summary>
        Public Property RFModulationFrequency() As Double
            Get
                Return m_RFModulationFrequency
            End Get
            Set(ByVal value As Double)
                If Not m_ValidRFModulationFrequency.IsValid(value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, _
                        "Invalid RF modulation frequency: " & (value / 1000000.0).ToString("0.0") & " MHz", _
                        "The RF modulation frequency must lie between " & (m_ValidRFModulationFrequency.LimitMin / 1000000.0).ToString("0.0") & _
                        " and " & (m_ValidRFModulationFrequency.LimitMax / 1000000.0).ToString("0.0") & " MHz. It stays at " & _
                        (m_RFModulationFrequency / 1000000.0).ToString("0.0") & " MHz.", True, False)
                End If
                m_RFModulationFrequency = value
            End Set
        End Property

        ''' <summary>The instrument chooses the RF modulation frequency itself (stepped mode).</summary>
        Public Property AutoRFModulationFrequency() As Boolean
            Get
                Return m_AutoRFModulationFrequency
            End Get
            Set(ByVal value As Boolean)
                m_AutoRFModulationFrequency = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_TracePointsSweptMode = ODALimits.TracePointsSweptDefault
            m_IncrementSteppedMode = m_ValidIncrementSteppedMode.DefaultValue
            m_RFModulationFrequency = m_ValidRFModulationFrequency.DefaultValue
            m_AutoRFModulationFrequency = True
        End Sub
    End Class
#End Region

#Region "Sensitivity"
    ''' <summary>Receiver sensitivity: IF bandwidth, samples per point, drift reduction, GD offset.</summary>
    <Serializable()> _
    Public Class ODASensitivity

        ''' <summary>IF bandwidth; each value is the bandwidth in Hz.</summary>
        Public Enum eIFBandwidth As Integer
            Hz30 = 30
            Hz70 = 70
            Hz100 = 100
            Hz200 = 200
            Hz300 = 300
            Hz1000 = 1000
            Hz2000 = 2000
        End Enum

        ''' <summary>Where the group-delay trace is referenced to zero.</summary>
        Public Enum eGDOffsetMode As Integer
            NoOffset = 0
            CenterPoint = 1
            MinPoint = 2
            MaxPoint = 3
            AveragePeak = 4
        End Enum

        Private m_IFBandwidth As eIFBandwidth
        Private m_SamplesPerWavelengthStep As Integer
        Private m_DynamicDriftReduction As Boolean
        Private m_GDOffsetMode As eGDOffsetMode
        Private m_ValidSamplesPerWavelengthStep As clsValidateParams

        Public Sub New()
            m_ValidSamplesPerWavelengthStep = New clsValidateParams(1, 1001, 1, 1, 21)
            RestoreDefaults()
        End Sub

        Public ReadOnly Property ValidSamplesPerWavelengthStep() As clsValidateParams
            Get
                Return m_ValidSamplesPerWavelengthStep
            End Get
        End Property

        Public Property IFBandwidth() As eIFBandwidth
            Get
                Return m_IFBandwidth
            End Get
            Set(ByVal value As eIFBandwidth)
                If Not [Enum].IsDefined(GetType(eIFBandwidth), value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid IF bandwidth: " & CInt(value).ToString & " Hz", _
                        "The IF bandwidth stays at " & CInt(m_IFBandwidth).ToString & " Hz.", True, False)
                End If
                m_IFBandwidth = value
            End Set
        End Property

        ''' <summary>Samples averaged per wavelength step (stepped mode).</summary>
        Public Property SamplesPerWavelengthStep() As Integer
            Get
                Return m_SamplesPerWavelengthStep
            End Get
            Set(ByVal value As Integer)
                If Not m_ValidSamplesPerWavelengthStep.IsValid(value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid samples per point: " & value.ToString, _
                        "Samples per point must lie between " & m_ValidSamplesPerWavelengthStep.LimitMin.ToString & " and " & _
                        m_ValidSamplesPerWavelengthStep.LimitMax.ToString & ". It stays at " & m_SamplesPerWavelengthStep.ToString & ".", True, False)
                End If
                m_SamplesPerWavelengthStep = value
            End Set
        End Property

        Public Property DynamicDriftReduction() As Boolean
            Get
                Return m_DynamicDriftReduction
            End Get
            Set(ByVal value As Boolean)
                m_DynamicDriftReduction = value
            End Set
        End Property

        Public Property GDOffsetMode() As eGDOffsetMode
            Get
                Return m_GDOffsetMode
            End Get
            Set(ByVal value As eGDOffsetMode)
                m_GDOffsetMode = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_IFBandwidth = eIFBandwidth.Hz300
            m_SamplesPerWavelengthStep = CInt(m_ValidSamplesPerWavelengthStep.DefaultValue)
            m_DynamicDriftReduction = False
            m_GDOffsetMode = eGDOffsetMode.CenterPoint
        End Sub
    End Class
#End Region

#Region "Length"
    ''' <summary>Device length: specified per port, or measured with a group index.</summary>
    <Serializable()> _
    Public Class ODALength

        Public Enum eLengthMode As Integer
            Specified = 0
            eSpecify = 0
            modeSpecifiedLength = 0
            Measured = 1
            Measure = 1
            eMeasure_Length = 1
            Disabled = 2
        End Enum

        Private m_LengthMode As eLengthMode
        Private m_SpecifiedLengthPort1 As Double
        Private m_SpecifiedLengthPort2 As Double
        Private m_IndexOfRefraction As Double
        Private m_ValidSpecifiedLength As clsValidateParams
        Private m_ValidIndexOfRefraction As clsValidateParams

        Public Sub New()
            ' Metres: 0 to 100 km, 1 m default.
            m_ValidSpecifiedLength = New clsValidateParams(0, 100000, 1, 0.1, 1)
            ' Group index of standard single-mode fibre at 1550 nm as default.
            m_ValidIndexOfRefraction = New clsValidateParams(1.0, 3.0, 0.001, 0.0001, 1.468)
            RestoreDefaults()
        End Sub

        Public ReadOnly Property ValidSpecifiedLength() As clsValidateParams
            Get
                Return m_ValidSpecifiedLength
            End Get
        End Property

        Public ReadOnly Property ValidIndexOfRefraction() As clsValidateParams
            Get
                Return m_ValidIndexOfRefraction
            End Get
        End Property

        Public Property LengthMode() As eLengthMode
            Get
                Return m_LengthMode
            End Get
            Set(ByVal value As eLengthMode)
                m_LengthMode = value
            End Set
        End Property

        ''' <summary>Port 1 device length (m).</summary>
        Public Property SpecifiedLengthPort1() As Double
            Get
                Return m_SpecifiedLengthPort1
            End Get
            Set(ByVal value As Double)
                m_SpecifiedLengthPort1 = CheckLength(value, m_SpecifiedLengthPort1, 1)
            End Set
        End Property

        ''' <summary>Port 2 device length (m).</summary>
        Public Property SpecifiedLengthPort2() As Double
            Get
                Return m_SpecifiedLengthPort2
            End Get
            Set(ByVal value As Double)
                m_SpecifiedLengthPort2 = CheckLength(value, m_SpecifiedLengthPort2, 2)
            End Set
        End Property

        Private Function CheckLength(ByVal value As Double, ByVal OldValue As Double, ByVal Port As Integer) As Double
            If Not m_ValidSpecifiedLength.IsValid(value) Then
                Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid port " & Port.ToString & " length: " & value.ToString("0.000") & " m", _
                    "The length must lie between " & m_ValidSpecifiedLength.LimitMin.ToString & " and " & m_ValidSpecifiedLength.LimitMax.ToString & _
                    " m. It stays at " & OldValue.ToString("0.000") & " m.", True, False)
            End If
            Return value
        End Function

        ''' <summary>Group index used to turn a measured delay into a length.</summary>
        Public Property IndexOfRefraction() As Double
            Get
                Return m_IndexOfRefraction
            End Get
            Set(ByVal value As Double)
                If Not m_ValidIndexOfRefraction.IsValid(value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid index of refraction: " & value.ToString("0.0000"), _
                        "The index of refraction must lie between " & m_ValidIndexOfRefraction.LimitMin.ToString & " and " & _
                        m_ValidIndexOfRefraction.LimitMax.ToString & ". It stays at " & m_IndexOfRefraction.ToString("0.0000") & ".", True, False)
                End If
                m_IndexOfRefraction = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_LengthMode = eLengthMode.Specified
            m_SpecifiedLengthPort1 = m_ValidSpecifiedLength.DefaultValue
            m_SpecifiedLengthPort2 = m_ValidSpecifiedLength.DefaultValue
            m_IndexOfRefraction = m_ValidIndexOfRefraction.DefaultValue
        End Sub
    End Class
#End Region

#Region "Trigger, wavelength meter, configuration"
    ''' <summary>Single or repeated measurement trigger.</summary>
    <Serializable()> _
    Public Class ODATriggerMode
        Private m_TriggerType As ODACommon.eTriggerType

        Public Sub New()
            RestoreDefaults()
        End Sub

        Public Property TriggerType() As ODACommon.eTriggerType
            Get
                Return m_TriggerType
            End Get
            Set(ByVal value As ODACommon.eTriggerType)
                m_TriggerType = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_TriggerType = ODACommon.eTriggerType.Single
        End Sub
    End Class

    ''' <summary>Wavelength meter: whether one was found and whether it is used.</summary>
    <Serializable()> _
    Public Class ODAMWMParams
        Private m_Detected As Boolean
        Private m_Enabled As Boolean = True

        ''' <summary>Set by the instrument when it finds a wavelength meter (at start-up and Preset).</summary>
        Public Property Detected() As Boolean
            Get
                Return m_Detected
            End Get
            Set(ByVal value As Boolean)
                m_Detected = value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_Enabled = True
        End Sub
    End Class

    ''' <summary>Instrument configuration options.</summary>
    <Serializable()> _
    Public Class ODAConfiguration
        Private m_EnableLowPowerWarnings As Boolean = True

        Public Property EnableLowPowerWarnings() As Boolean
            Get
                Return m_EnableLowPowerWarnings
            End Get
            Set(ByVal value As Boolean)
                m_EnableLowPowerWarnings = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_EnableLowPowerWarnings = True
        End Sub
    End Class
#End Region

#Region "Settings"
    ''' <summary>All settings of a measurement.</summary>
    <Serializable()> _
    Public Class ODASettings
        Private m_XAxisParams As ODAXAxis
        Private m_Resolution As ODAResolution
        Private m_Sensitivity As ODASensitivity
        Private m_Length As ODALength
        Private m_TriggerModeParams As ODATriggerMode
        Private m_MWMParams As ODAMWMParams
        Private m_DispersionMode As ODACommon.eDispersionMode
        Private m_PortMode As ODACommon.ePortsEnabled

        Public Sub New()
            m_Resolution = New ODAResolution()
            m_XAxisParams = New ODAXAxis()
            m_Sensitivity = New ODASensitivity()
            m_Length = New ODALength()
            m_TriggerModeParams = New ODATriggerMode()
            m_MWMParams = New ODAMWMParams()
            AttachChildren()
            m_DispersionMode = ODACommon.eDispersionMode.Swept
            m_PortMode = ODACommon.ePortsEnabled.Both
        End Sub

        <OnDeserialized()> _
        Private Sub OnDeserializedHandler(ByVal context As StreamingContext)
            AttachChildren()
        End Sub

        Private Sub AttachChildren()
            m_XAxisParams.Owner = Me
            m_Resolution.Owner = Me
        End Sub

        ''' <summary>
        ''' Called when the range changes: a stepped increment that no longer gives 3 points over
        ''' the span is reduced to half the span.
        ''' </summary>
        Friend Sub XAxisChanged()
            If m_Resolution Is Nothing OrElse m_XAxisParams Is Nothing Then Return
            Dim maxInc As Double = m_XAxisParams.Span / 2
            If m_Resolution.IncrementSteppedMode > maxInc AndAlso maxInc >= m_Resolution.ValidIncrementSteppedMode.LimitMin Then
                m_Resolution.IncrementSteppedMode = maxInc
            End If
        End Sub

        Public ReadOnly Property XAxisParams() As ODAXAxis
            Get
                Return m_XAxisParams
            End Get
        End Property

        Public ReadOnly Property Resolution() As ODAResolution
            Get
                Return m_Resolution
            End Get
        End Property

        Public ReadOnly Property Sensitivity() As ODASensitivity
            Get
                Return m_Sensitivity
            End Get
        End Property

        Public ReadOnly Property Length() As ODALength
            Get
                Return m_Length
            End Get
        End Property

        Public ReadOnly Property TriggerModeParams() As ODATriggerMode
            Get
                Return m_TriggerModeParams
            End Get
        End Property

        Public ReadOnly Property MWMParams() As ODAMWMParams
            Get
                Return m_MWMParams
            End Get
        End Property

        ''' <summary>GD/CD swept, GD/CD stepped, or GD/CD + DGD/PDL stepped. Sets the laser mode.</summary>
        Public Property DispersionMode() As ODACommon.eDispersionMode
            Get
                Return m_DispersionMode
            End Get
            Set(ByVal value As ODACommon.eDispersionMode)
                Select Case value
                    Case ODACommon.eDispersionMode.Swept, ODACommon.eDispersionMode.Stepped, ODACommon.eDispersionMode.SteppedPolarization
                        m_DispersionMode = value
                    Case Else
                        Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid dispersion mode: " & CInt(value).ToString, _
                            "The dispersion mode stays " & m_DispersionMode.ToString & ".", True, False)
                End Select
            End Set
        End Property

        ''' <summary>Laser mode that follows from the dispersion mode.</summary>
        Public Property TLSMode() As ODACommon.enumLaserMode
            Get
                If m_DispersionMode = ODACommon.eDispersionMode.Swept Then Return ODACommon.enumLaserMode.ContinuousSweep
                Return ODACommon.enumLaserMode.SteppedWavelength
            End Get
            Set(ByVal value As ODACommon.enumLaserMode)
                If value = ODACommon.enumLaserMode.ContinuousSweep Then
                    m_DispersionMode = ODACommon.eDispersionMode.Swept
                ElseIf value = ODACommon.enumLaserMode.SteppedWavelength Then
                    If m_DispersionMode = ODACommon.eDispersionMode.Swept Then m_DispersionMode = ODACommon.eDispersionMode.Stepped
                End If
            End Set
        End Property

        Public Property PortMode() As ODACommon.ePortsEnabled
            Get
                Return m_PortMode
            End Get
            Set(ByVal value As ODACommon.ePortsEnabled)
                If Not [Enum].IsDefined(GetType(ODACommon.ePortsEnabled), value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid port mode: " & CInt(value).ToString, _
                        "The port mode stays " & m_PortMode.ToString & ".", True, False)
                End If
                m_PortMode = value
            End Set
        End Property

        ''' <summary>Trace points of the measurement the settings describe.</summary>
        Public ReadOnly Property TracePoints() As Integer
            Get
                If TLSMode = ODACommon.enumLaserMode.ContinuousSweep Then Return CInt(m_Resolution.TracePointsSweptMode)
                Return m_Resolution.TracePointsSteppedMode
            End Get
        End Property

        ''' <summary>Wavelength step of the measurement the settings describe (nm).</summary>
        Public ReadOnly Property Increment() As Double
            Get
                If TLSMode = ODACommon.enumLaserMode.ContinuousSweep Then Return m_Resolution.IncrementSweptMode
                Return m_Resolution.IncrementSteppedMode
            End Get
        End Property

        Public Sub RestoreDefaults()
            m_DispersionMode = ODACommon.eDispersionMode.Swept
            m_PortMode = ODACommon.ePortsEnabled.Both
            m_Resolution.RestoreDefaults()
            m_XAxisParams.RestoreDefaults()
            m_Sensitivity.RestoreDefaults()
            m_Length.RestoreDefaults()
            m_TriggerModeParams.RestoreDefaults()
            m_MWMParams.RestoreDefaults()
        End Sub
    End Class
#End Region

End Namespace
