' Holds the quick-setup choices for a swept measurement: dispersion mode, port mode, DUT
' configuration, a start/stop wavelength span kept inside the min and max TLS wavelengths given to
' the constructor, and two track indices. Each track index selects a row from fixed tables that
' set the read-only values: trace points and modulation frequency for resolution, and IF bandwidth
' and samples per wavelength for sensitivity. Changing DispersionMode re-reads both tables using
' the stored indices, so the mode and the indices can be set in either order.
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class QuickSetupSettings

    Private m_DispersionMode As ODACommon.eDispersionMode
    Private m_PortMode As ODACommon.ePortsEnabled
    Private m_DutConfig As eDUTConfig
    Private m_StartWL As Double
    Private m_StopWL As Double
    ''' <summary>
    ''' Both indices start at 0 and are kept only so the DispersionMode setter can re-apply them
    ''' after a mode change.
    ''' </summary>
    Private m_ResolutionTrackIndex As Integer
    Private m_SensitivityTrackIndex As Integer

#Region "Public Properties"

#Region "Measure Setup Page"
    Public Property DispersionMode() As ODACommon.eDispersionMode
        Get
            Return m_DispersionMode
        End Get
        Set(ByVal Value As InstrumentObjects.ODACommon.eDispersionMode)
            ' The field must be assigned before the Update calls, because both Update methods pick
            ' their table from m_DispersionMode rather than from a parameter.
            m_DispersionMode = Value

            'update dependent properties according to current tracking
            UpdateResolution(m_ResolutionTrackIndex)
            UpdateSensitivity(m_SensitivityTrackIndex)
        End Set
    End Property

    Public Property PortMode() As ODACommon.ePortsEnabled
        Get
            Return m_PortMode
        End Get
        Set(ByVal Value As InstrumentObjects.ODACommon.ePortsEnabled)
            m_PortMode = Value
        End Set
    End Property

    Public Property DutConfiguration() As eDUTConfig
        Get
            Return m_DutConfig
        End Get
        Set(ByVal Value As eDUTConfig)
            m_DutConfig = Value
        End Set
    End Property

    Public Property StartWL() As Double
        Get
            Return m_StartWL
        End Get
        Set(ByVal Value As Double)
            Const STEP_SIZE As Decimal = 0.1D
            'if start wl > max tls wl, set start wl to max tls wl and maximize stop wl
            If Value > m_MaxTLSWL - CType(STEP_SIZE, Double) Then
                Value = m_MaxTLSWL - CType(STEP_SIZE, Double)
                m_StopWL = m_MaxTLSWL
            ElseIf Value > m_StopWL - CType(STEP_SIZE, Double) Then
                m_StopWL = m_MaxTLSWL
            End If
            'make sure user value is indeed >= min tls wl
            If Value < m_MinTLSWL Then Value = m_MinTLSWL
            m_StartWL = Value
        End Set
    End Property

    Public Property StopWL() As Double
        Get
            Return m_StopWL
        End Get
        Set(ByVal Value As Double)
            Const STEP_SIZE As Decimal = 0.1D
            'if end wl < min tls wl, set end wl to min tls wl and minimize start wl
            If Value < m_MinTLSWL + CType(STEP_SIZE, Double) Then
                Value = m_MinTLSWL + CType(STEP_SIZE, Double)
                m_StartWL = m_MinTLSWL
            ElseIf Value < m_StartWL + CType(STEP_SIZE, Double) Then
                m_StartWL = m_MinTLSWL
            End If

            'make sure user value is indeed <= max tls wl
            If Value > m_MaxTLSWL Then Value = m_MaxTLSWL
            m_StopWL = Value
        End Set
    End Property

    ''' <summary>
    ''' Indices outside 0 to 4 match no Case, so the derived values keep their previous settings,
    ''' but the index is still stored and reused on the next mode change.
    ''' </summary>
    Public Sub ResolutionTrackIndex(ByVal TrackIndex As Integer)
        UpdateResolution(TrackIndex)
        m_ResolutionTrackIndex = TrackIndex
    End Sub

    ''' <summary>
    ''' Same pattern as ResolutionTrackIndex, driving IF bandwidth and samples per wavelength
    ''' instead.
    ''' </summary>
    Public Sub SensitivityTrackIndex(ByVal TrackIndex As Integer)
        UpdateSensitivity(TrackIndex)
        m_SensitivityTrackIndex = TrackIndex
    End Sub
#End Region

#Region "Sweep Settings"
    Private m_TracePoints As Integer
    ''' <summary>
    ''' Stays 0 until a resolution index or DispersionMode is applied.
    ''' </summary>
    Public ReadOnly Property TracePoints() As Integer
        Get
            Return m_TracePoints
        End Get
    End Property

    Private m_ModFreq As Integer
    Public ReadOnly Property ModFreq() As Integer
        Get
            Return m_ModFreq
        End Get
    End Property
#End Region

#Region "Sensitivity Settings"
    ''' <summary>
    ''' Set only by UpdateSensitivity from the table values in hertz.
    ''' </summary>
    Private m_IFBW As ODASensitivity.eIFBandwidth
    Public ReadOnly Property IFBW() As ODASensitivity.eIFBandwidth
        Get
            Return m_IFBW
        End Get
    End Property

    Private m_SamplesPerWL As Integer
    Public ReadOnly Property SamplesPerWL() As Integer
        Get
            Return m_SamplesPerWL
        End Get
    End Property
#End Region

    Public Enum eDUTConfig
        SingleInput_SingleOutput           'single input, single output
        SingleInput_DualOutput             'single input, dual output
        SingleInput_DualOutput_TransmissionReflection       'single input, dual output with simultaneous reflection measurements (diplexer optional)
        DualInput_DualOutput               'multiple inputs, multiple outputs
    End Enum
#End Region

    ''' <summary>
    ''' Only the TLS limits are stored here. The wavelengths and all derived values stay 0 until
    ''' their setters or track methods run.
    ''' </summary>
    Public Sub New(ByVal MinTLSWL As Double, ByVal MaxTLSWL As Double)
        m_MinTLSWL = MinTLSWL
        m_MaxTLSWL = MaxTLSWL
    End Sub

#Region "Private Methods"
    ''' <summary>
    ''' Read by both wavelength setters as the clamping bounds. They are fixed after construction.
    ''' </summary>
    Private m_MinTLSWL As Double
    Private m_MaxTLSWL As Double

    ''' <summary>
    ''' Looks up one of three five-row tables by current mode and index. For example, General with
    ''' index 4 gives 30 Hz and 41 samples, and High with index 4 gives 70 Hz and 401 samples. A
    ''' mode other than Low, General or High leaves both values unchanged.
    ''' </summary>
    Private Sub UpdateSensitivity(ByVal TrackIndex As Integer)
        Select Case m_DispersionMode
            Case ODACommon.eDispersionMode.Low
                Select Case TrackIndex
                    Case 0
                        m_IFBW = 2000      'hz
                        ' In Low mode only the bandwidth varies with the index. Samples per
                        ' wavelength stays at 1.
                        m_SamplesPerWL = 1
                    Case 1
                        m_IFBW = 1000      'hz
                        m_SamplesPerWL = 1
                    Case 2
                        m_IFBW = 300      'hz
                        m_SamplesPerWL = 1
                    Case 3
                        m_IFBW = 70      'hz
                        m_SamplesPerWL = 1
                    Case 4
                        m_IFBW = 30      'hz
                        m_SamplesPerWL = 1
                End Select
            Case ODACommon.eDispersionMode.General
                Select Case TrackIndex
                    Case 0
                        m_IFBW = 2000      'hz
                        m_SamplesPerWL = 11
                    Case 1
                        m_IFBW = 1000      'hz
                        m_SamplesPerWL = 21
                    Case 2
                        m_IFBW = 300      'hz
                        m_SamplesPerWL = 21
                    Case 3
                        m_IFBW = 70      'hz
                        m_SamplesPerWL = 21
                    Case 4
                        m_IFBW = 30      'hz
                        m_SamplesPerWL = 41
                End Select
            Case ODACommon.eDispersionMode.High
                Select Case TrackIndex
                    Case 0
                        m_IFBW = 300      'hz
                        m_SamplesPerWL = 101
                    Case 1
                        m_IFBW = 200      'hz
                        m_SamplesPerWL = 101
                    Case 2
                        m_IFBW = 100      'hz
                        m_SamplesPerWL = 101
                    Case 3
                        m_IFBW = 70      'hz
                        m_SamplesPerWL = 201
                    Case 4
                        m_IFBW = 70      'hz
                        m_SamplesPerWL = 401
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Low mode uses dense sweeps of 801 or 1601 points. General and High share one table of
    ''' sparser sweeps. For example, High with index 2 gives 101 points at 1000 Hz, while Low with
    ''' index 2 gives 801 points at 1000 Hz.
    ''' </summary>
    Private Sub UpdateResolution(ByVal TrackIndex As Integer)
        Select Case m_DispersionMode
            Case ODACommon.eDispersionMode.Low
                Select Case TrackIndex
                    Case 0
                        m_TracePoints = 801        'number of points in sweep
                        m_ModFreq = 2000            'hz
                    Case 1
                        m_TracePoints = 801        'number of points in sweep
                        m_ModFreq = 1500            'hz
                    Case 2
                        m_TracePoints = 801        'number of points in sweep
                        m_ModFreq = 1000            'hz
                    Case 3
                        m_TracePoints = 1601        'number of points in sweep
                        m_ModFreq = 500            'hz
                    Case 4
                        m_TracePoints = 1601        'number of points in sweep
                        m_ModFreq = 500            'hz
                End Select
            ' Both modes fall into this one Case, so switching between General and High changes
            ' sensitivity values but not resolution values.
            Case ODACommon.eDispersionMode.General, ODACommon.eDispersionMode.High
                Select Case TrackIndex
                    Case 0
                        m_TracePoints = 21        'number of points in sweep
                        m_ModFreq = 2000            'hz
                    Case 1
                        m_TracePoints = 51        'number of points in sweep
                        m_ModFreq = 2000            'hz
                    Case 2
                        m_TracePoints = 101        'number of points in sweep
                        m_ModFreq = 1000            'hz
                    Case 3
                        m_TracePoints = 201        'number of points in sweep
                        m_ModFreq = 500            'hz
                    Case 4
                        m_TracePoints = 401        'number of points in sweep
                        m_ModFreq = 500            'hz
                End Select
        End Select
    End Sub
#End Region

End Class
