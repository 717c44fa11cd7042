' Stand-in for the instrument object model's results and state containers: measurement
' results per port, analysis (smooth/curve-fit) data, the normalization object, and the
' MeasState/NormState containers the server exposes (all serialisable for saved state files).
Option Strict On

Imports System.Runtime.Serialization

Namespace Agilent.RALVITRA.Ag86038x.InstrumentObjects

#Region "Result vectors"
    ''' <summary>
    ''' Results over a wavelength axis: XStart, XStop and XIncrement (nm) and the dispersion mode
    ''' they were taken in. Used both as the whole result set (ODAMeasResults, ODANormResults)
    ''' and as one data vector of a port (GD, CD, Gain, PDL, PMD) in RawData.
    ''' </summary>
    <Serializable()> _
    Public Class ODABaseResults
        Private m_XStart As Double
        Private m_XStop As Double
        Private m_XIncrement As Double
        Private m_DispersionMode As ODACommon.eDispersionMode
        Private m_RawData As Double()

        Public Property XStart() As Double
            Get
                Return m_XStart
            End Get
            Set(ByVal value As Double)
                m_XStart = value
            End Set
        End Property

        Public Property XStop() As Double
            Get
                Return m_XStop
            End Get
            Set(ByVal value As Double)
                m_XStop = value
            End Set
        End Property

        Public Property XIncrement() As Double
            Get
                Return m_XIncrement
            End Get
            Set(ByVal value As Double)
                m_XIncrement = value
            End Set
        End Property

        Public Property DispersionMode() As ODACommon.eDispersionMode
            Get
                Return m_DispersionMode
            End Get
            Set(ByVal value As ODACommon.eDispersionMode)
                m_DispersionMode = value
            End Set
        End Property

        ''' <summary>Data points; Nothing when there is no data. NaN marks a point without a value.</summary>
        Public Property RawData() As Double()
            Get
                Return m_RawData
            End Get
            Set(ByVal value As Double())
                m_RawData = value
            End Set
        End Property

        ''' <summary>Sets the axis from start, stop and point count.</summary>
        Public Sub SetAxis(ByVal Start As Double, ByVal [Stop] As Double, ByVal Points As Integer)
            m_XStart = Start
            m_XStop = [Stop]
            If Points > 1 Then m_XIncrement = ([Stop] - Start) / (Points - 1) Else m_XIncrement = 0
        End Sub

        Public Overridable Sub ClearResults()
            m_RawData = Nothing
        End Sub
    End Class

    ''' <summary>A single measured value (e.g. the modulator bias voltage).</summary>
    <Serializable()> _
    Public Class ODAScalarResult
        Private m_RawDataValue As Double
        Private m_Enabled As Boolean = True
        Private m_Time As DateTime

        Public Property RawDataValue() As Double
            Get
                Return m_RawDataValue
            End Get
            Set(ByVal value As Double)
                m_RawDataValue = value
                m_Time = DateTime.Now
            End Set
        End Property

        ''' <summary>Whether the value is used (controlled) by the instrument.</summary>
        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
            End Set
        End Property

        Public ReadOnly Property Time() As DateTime
            Get
                Return m_Time
            End Get
        End Property
    End Class
#End Region

#Region "Ports"
    ''' <summary>What every port's results have: GD, gain and the fibre length.</summary>
    <Serializable()> _
    Public Class ODABasePort
        Private m_GD As New ODABaseResults
        Private m_Gain As New ODABaseResults
        Private m_FiberLengthResults As Double

        ''' <summary>Group delay (ps).</summary>
        Public ReadOnly Property GD() As ODABaseResults
            Get
                Return m_GD
            End Get
        End Property

        ''' <summary>Gain/loss (dB).</summary>
        Public ReadOnly Property Gain() As ODABaseResults
            Get
                Return m_Gain
            End Get
        End Property

        ''' <summary>Measured fibre length (m); 0 when none was measured.</summary>
        Public Property FiberLengthResults() As Double
            Get
                Return m_FiberLengthResults
            End Get
            Set(ByVal value As Double)
                m_FiberLengthResults = value
            End Set
        End Property

        ''' <summary>
        ''' Clears the port's data. GDAndGainOnly keeps the port's other corrections (e.g. PDA)
        ''' and its length.
        ''' </summary>
        Public Overridable Sub ClearResults(Optional ByVal GDAndGainOnly As Boolean = False)
            m_GD.ClearResults()
            m_Gain.ClearResults()
            If Not GDAndGainOnly Then m_FiberLengthResults = 0
        End Sub
    End Class

    ''' <summary>Measurement results of one port.</summary>
    <Serializable()> _
    Public Class ODAMeasPort
        Inherits ODABasePort
        Private m_CD As New ODABaseResults
        Private m_PDL As New ODABaseResults
        Private m_PMD As New ODABaseResults

        ''' <summary>Chromatic dispersion (ps/nm), one point between each pair of GD points.</summary>
        Public ReadOnly Property CD() As ODABaseResults
            Get
                Return m_CD
            End Get
        End Property

        ''' <summary>Polarization-dependent loss (dB).</summary>
        Public ReadOnly Property PDL() As ODABaseResults
            Get
                Return m_PDL
            End Get
        End Property

        ''' <summary>Differential group delay (ps).</summary>
        Public ReadOnly Property PMD() As ODABaseResults
            Get
                Return m_PMD
            End Get
        End Property

        Public Overrides Sub ClearResults(Optional ByVal GDAndGainOnly As Boolean = False)
            MyBase.ClearResults(GDAndGainOnly)
            m_CD.ClearResults()
            If Not GDAndGainOnly Then
                m_PDL.ClearResults()
                m_PMD.ClearResults()
            End If
        End Sub
    End Class

    ''' <summary>Polarization-dependent amplitude correction of a normalization port.</summary>
    <Serializable()> _
    Public Class ODAPDA
        Private m_Enabled As Boolean
        Private m_PDAArray As Double()

        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
            End Set
        End Property

        ''' <summary>Correction per point (dB); Nothing when none was taken.</summary>
        Public Property PDAArray() As Double()
            Get
                Return m_PDAArray
            End Get
            Set(ByVal value As Double())
                m_PDAArray = value
            End Set
        End Property
    End Class

    ''' <summary>Normalization (through) data of one port.</summary>
    <Serializable()> _
    Public Class ODANormPort
        Inherits ODABasePort
        Private m_PDA As New ODAPDA
        Private m_Time As DateTime

        Public ReadOnly Property PDA() As ODAPDA
            Get
                Return m_PDA
            End Get
        End Property

        ''' <summary>When the normalization was taken.</summary>
        Public Property Time() As DateTime
            Get
                Return m_Time
            End Get
            Set(ByVal value As DateTime)
                m_Time = value
            End Set
        End Property

        Public Overrides Sub ClearResults(Optional ByVal GDAndGainOnly As Boolean = False)
            MyBase.ClearResults(GDAndGainOnly)
            If Not GDAndGainOnly Then m_PDA.PDAArray = Nothing
            m_Time = Nothing
        End Sub
    End Class
#End Region

#Region "Analysis data"
    ''' <summary>Smooth or curve-fit result of one trace.</summary>
    <Serializable()> _
    Public Class ODAAnalysisTrace
        Private m_Data As Double()

        Public Property Data() As Double()
            Get
                Return m_Data
            End Get
            Set(ByVal value As Double())
                m_Data = value
            End Set
        End Property

        Public ReadOnly Property HasData() As Boolean
            Get
                Return m_Data IsNot Nothing AndAlso m_Data.Length > 0
            End Get
        End Property

        Public Sub Clear()
            m_Data = Nothing
        End Sub
    End Class

    ''' <summary>Analysis traces of one graph (A and B).</summary>
    <Serializable()> _
    Public Class ODAAnalysisGraph
        Private m_Trace As ODAAnalysisTrace() = New ODAAnalysisTrace() {New ODAAnalysisTrace, New ODAAnalysisTrace}

        Default Public ReadOnly Property Trace(ByVal Index As Integer) As ODAAnalysisTrace
            Get
                Return m_Trace(Index)
            End Get
        End Property

        Public Sub Clear()
            For Each t As ODAAnalysisTrace In m_Trace
                t.Clear()
            Next
        End Sub
    End Class

    ''' <summary>Analysis traces of the four graphs.</summary>
    <Serializable()> _
    Public Class ODAAnalysisData
        Public Const GraphCount As Integer = 4
        Private m_Graph As ODAAnalysisGraph()

        Public Sub New()
            ReDim m_Graph(GraphCount - 1)
            For i As Integer = 0 To GraphCount - 1
                m_Graph(i) = New ODAAnalysisGraph
            Next
        End Sub

        Default Public ReadOnly Property Graph(ByVal Index As Integer) As ODAAnalysisGraph
            Get
                Return m_Graph(Index)
            End Get
        End Property

        Public Sub Clear()
            For Each g As ODAAnalysisGraph In m_Graph
                g.Clear()
            Next
        End Sub
    End Class
#End Region

#Region "Measurement results"
    ''' <summary>
    ''' Results of the last measurement: the axis, both ports, the settings they were taken
    ''' with (RF modulation frequency, IF bandwidth) and the analysis traces.
    ''' </summary>
    <Serializable()> _
    Public Class ODAMeasResults
        Inherits ODABaseResults
        Private m_Port1 As New ODAMeasPort
        Private m_Port2 As New ODAMeasPort
        Private m_AnalysisData As New ODAAnalysisData
        Private m_RFModulationFrequency As Double
        Private m_IFBandwidth As ODASensitivity.eIFBandwidth
        Private m_PortMode As ODACommon.ePortsEnabled
        Private m_Time As DateTime

        Public ReadOnly Property Port1() As ODAMeasPort
            Get
                Return m_Port1
            End Get
        End Property

        Public ReadOnly Property Port2() As ODAMeasPort
            Get
                Return m_Port2
            End Get
        End Property

        ''' <summary>Port results by port number.</summary>
        Public ReadOnly Property Port(ByVal Which As ODACommon.eODAPort) As ODAMeasPort
            Get
                If Which = ODACommon.eODAPort.Port1 Then Return m_Port1
                Return m_Port2
            End Get
        End Property

        Public ReadOnly Property AnalysisData() As ODAAnalysisData
            Get
                Return m_AnalysisData
            End Get
        End Property

        ''' <summary>RF modulation frequency the results were measured with (Hz).</summary>
        Public Property RFModulationFrequency() As Double
            Get
                Return m_RFModulationFrequency
            End Get
            Set(ByVal value As Double)
                m_RFModulationFrequency = value
            End Set
        End Property

        ''' <summary>IF bandwidth the results were measured with (Hz).</summary>
        Public Property IFBandwidth() As ODASensitivity.eIFBandwidth
            Get
                Return m_IFBandwidth
            End Get
            Set(ByVal value As ODASensitivity.eIFBandwidth)
                m_IFBandwidth = value
            End Set
        End Property

        Public Property PortMode() As ODACommon.ePortsEnabled
            Get
                Return m_PortMode
            End Get
            Set(ByVal value As ODACommon.ePortsEnabled)
                m_PortMode = value
            End Set
        End Property

        ''' <summary>When the measurement finished.</summary>
        Public Property Time() As DateTime
            Get
                Return m_Time
            End Get
            Set(ByVal value As DateTime)
                m_Time = value
            End Set
        End Property

        Public Overrides Sub ClearResults()
            MyBase.ClearResults()
            m_Port1.ClearResults()
            m_Port2.ClearResults()
            m_AnalysisData.Clear()
        End Sub
    End Class

    ''' <summary>Instrument measurement: settings, results and configuration.</summary>
    <Serializable()> _
    Public Class ODAMeasure
        Private m_Settings As New ODASettings
        Private m_Results As New ODAMeasResults
        Private m_Configuration As New ODAConfiguration

        Public Property Settings() As ODASettings
            Get
                Return m_Settings
            End Get
            Set(ByVal value As ODASettings)
                m_Settings = value
            End Set
        End Property

        Public Property Results() As ODAMeasResults
            Get
                Return m_Results
            End Get
            Set(ByVal value As ODAMeasResults)
                m_Results = value
            End Set
        End Property

        Public Property Configuration() As ODAConfiguration
            Get
                Return m_Configuration
            End Get
            Set(ByVal value As ODAConfiguration)
                m_Configuration = value
            End Set
        End Property

        Public Sub RestoreDefaults()
            m_Settings.RestoreDefaults()
            m_Configuration.RestoreDefaults()
        End Sub
    End Class
#End Region

#Region "Normalization"
    ''' <summary>Normalization data: the range it covers and both ports.</summary>
    <Serializable()> _
    Public Class ODANormResults
        Inherits ODABaseResults
        Private m_Port1 As New ODANormPort
        Private m_Port2 As New ODANormPort
        Private m_TLSMode As ODACommon.enumLaserMode
        Private m_RFModulationFrequency As Double

        Public ReadOnly Property Port1() As ODANormPort
            Get
                Return m_Port1
            End Get
        End Property

        Public ReadOnly Property Port2() As ODANormPort
            Get
                Return m_Port2
            End Get
        End Property

        Public ReadOnly Property Port(ByVal Which As ODACommon.eODAPort) As ODANormPort
            Get
                If Which = ODACommon.eODAPort.Port1 Then Return m_Port1
                Return m_Port2
            End Get
        End Property

        ''' <summary>Laser mode the normalization was taken in.</summary>
        Public Property TLSMode() As ODACommon.enumLaserMode
            Get
                Return m_TLSMode
            End Get
            Set(ByVal value As ODACommon.enumLaserMode)
                m_TLSMode = value
            End Set
        End Property

        ''' <summary>RF modulation frequency the normalization was taken with (Hz).</summary>
        Public Property RFModulationFrequency() As Double
            Get
                Return m_RFModulationFrequency
            End Get
            Set(ByVal value As Double)
                m_RFModulationFrequency = value
            End Set
        End Property

        Public Overrides Sub ClearResults()
            MyBase.ClearResults()
            m_Port1.ClearResults()
            m_Port2.ClearResults()
        End Sub
    End Class

    ''' <summary>
    ''' The normalization: its results, its own (custom) range and resolution used when
    ''' CustomNormalizationRange is set, PDA on/off and the modulator bias voltage.
    ''' </summary>
    <Serializable()> _
    Public Class ODANormal
        Private m_Results As New ODANormResults
        Private m_ModBiasVoltage As New ODAScalarResult
        Private m_XStart As Double
        Private m_XStop As Double
        Private m_IncrementSteppedMode As Double
        Private m_TracePointsSweptMode As ODAResolution.eTracePointsSweptMode
        Private m_CustomNormalizationRange As Boolean
        Private m_PDAEnabled As Boolean
        Private m_ValidXStartStop As clsValidateParams
        Private m_ValidIncrementSteppedMode As clsValidateParams

        Public Sub New()
            m_ValidXStartStop = New clsValidateParams(ODALimits.WavelengthMin, ODALimits.WavelengthMax, _
                ODALimits.WavelengthStepButton, ODALimits.WavelengthStepRPG, ODALimits.WavelengthStartDefault)
            m_ValidIncrementSteppedMode = New clsValidateParams(ODALimits.IncrementMin, ODALimits.IncrementMax, _
                ODALimits.IncrementStepButton, ODALimits.IncrementStepRPG, ODALimits.IncrementDefault)
            m_ModBiasVoltage.RawDataValue = 2.5
            RestoreDefaults()
        End Sub

        Public ReadOnly Property Results() As ODANormResults
            Get
                Return m_Results
            End Get
        End Property

        ''' <summary>Modulator bias voltage (V); Enabled lets the instrument control it.</summary>
        Public ReadOnly Property ModBiasVoltage() As ODAScalarResult
            Get
                Return m_ModBiasVoltage
            End Get
        End Property

        ''' <summary>Use the range below instead of the measurement's range.</summary>
        Public Property CustomNormalizationRange() As Boolean
            Get
                Return m_CustomNormalizationRange
            End Get
            Set(ByVal value As Boolean)
                m_CustomNormalizationRange = value
            End Set
        End Property

        Public Property PDAEnabled() As Boolean
            Get
                Return m_PDAEnabled
            End Get
            Set(ByVal value As Boolean)
                m_PDAEnabled = value
                m_Results.Port1.PDA.Enabled = value
                m_Results.Port2.PDA.Enabled = value
            End Set
        End Property

        Private ReadOnly Property MinimumSpan() As Double
            Get
                Return Math.Max(ODALimits.MinimumSpan, 2 * m_IncrementSteppedMode)
            End Get
        End Property

        ''' <summary>Custom normalization start (nm); validated and coupled like the measurement's.</summary>
        Public Property XStart() As Double
            Get
                Return m_XStart
            End Get
            Set(ByVal value As Double)
                SetStartStop(value, True)
            End Set
        End Property

        ''' <summary>Custom normalization stop (nm).</summary>
        Public Property XStop() As Double
            Get
                Return m_XStop
            End Get
            Set(ByVal value As Double)
                SetStartStop(value, False)
            End Set
        End Property

        Private Sub SetStartStop(ByVal value As Double, ByVal IsStart As Boolean)
            Dim name As String = CStr(IIf(IsStart, "start", "stop"))
            Dim minSpan As Double = MinimumSpan
            Dim lo As Double = m_ValidXStartStop.LimitMin
            Dim hi As Double = m_ValidXStartStop.LimitMax
            Dim v As ODAValidationException = Nothing
            If IsStart Then hi -= minSpan Else lo += minSpan
            If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then
                Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid normalization " & name & " wavelength", _
                    "The value is not a number.", True, False)
            End If
            If value < lo OrElse value > hi Then
                Dim clamped As Double = Math.Min(hi, Math.Max(lo, value))
                v = New ODAValidationException(EventLogEntryType.Warning, _
                    "Normalization " & name & " wavelength out of range: " & ODALimits.Fmt(value) & " nm", _
                    "The " & name & " wavelength must lie between " & ODALimits.Fmt(lo) & " and " & ODALimits.Fmt(hi) & _
                    " nm. It was set to " & ODALimits.Fmt(clamped) & " nm.", True, False)
                value = clamped
            End If
            value = ODALimits.Round(value)
            If IsStart Then
                m_XStart = value
                If m_XStop < m_XStart + minSpan Then m_XStop = ODALimits.Round(m_XStart + minSpan)
            Else
                m_XStop = value
                If m_XStart > m_XStop - minSpan Then m_XStart = ODALimits.Round(m_XStop - minSpan)
            End If
            ' Keep at least 3 stepped points over the custom range.
            If m_IncrementSteppedMode > (m_XStop - m_XStart) / 2 Then m_IncrementSteppedMode = ODALimits.Round((m_XStop - m_XStart) / 2)
            If v IsNot Nothing Then Throw v
        End Sub

        ''' <summary>Custom normalization stepped increment (nm); refused outside the limits.</summary>
        Public Property IncrementSteppedMode() As Double
            Get
                Return m_IncrementSteppedMode
            End Get
            Set(ByVal value As Double)
                Dim maxInc As Double = Math.Min(m_ValidIncrementSteppedMode.LimitMax, (m_XStop - m_XStart) / 2)
                If Double.IsNaN(value) OrElse value < m_ValidIncrementSteppedMode.LimitMin - 0.000000001 OrElse value > maxInc + 0.000000001 Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, _
                        "Invalid normalization wavelength increment: " & value.ToString("0.0000") & " nm", _
                        "The normalization increment must lie between " & m_ValidIncrementSteppedMode.LimitMin.ToString("0.0000") & _
                        " and " & maxInc.ToString("0.0000") & " nm (at least 3 points over the range). It stays at " & _
                        m_IncrementSteppedMode.ToString("0.0000") & " nm.", True, False)
                End If
                m_IncrementSteppedMode = ODALimits.Round(value)
            End Set
        End Property

        Public Property TracePointsSweptMode() As ODAResolution.eTracePointsSweptMode
            Get
                Return m_TracePointsSweptMode
            End Get
            Set(ByVal value As ODAResolution.eTracePointsSweptMode)
                If Not [Enum].IsDefined(GetType(ODAResolution.eTracePointsSweptMode), value) Then
                    Throw New ODAValidationException(EventLogEntryType.Warning, "Invalid normalization trace points: " & CInt(value).ToString, _
                        "The trace points stay at " & CInt(m_TracePointsSweptMode).ToString & ".", True, False)
                End If
                m_TracePointsSweptMode = value
            End Set
        End Property

        ''' <summary>Restores the custom range and resolution only (results are kept).</summary>
        Public Sub RestoreDefaultsCustomNormSettingsOnly()
            m_XStart = ODALimits.WavelengthStartDefault
            m_XStop = ODALimits.WavelengthStopDefault
            m_IncrementSteppedMode = ODALimits.IncrementDefault
            m_TracePointsSweptMode = ODALimits.TracePointsSweptDefault
        End Sub

        ''' <summary>Restores all settings of the normalization (results are kept).</summary>
        Public Sub RestoreDefaults()
            RestoreDefaultsCustomNormSettingsOnly()
            m_CustomNormalizationRange = False
            PDAEnabled = False
            m_ModBiasVoltage.Enabled = True
        End Sub
    End Class
#End Region

#Region "State containers"
    ''' <summary>
    ''' The measurement state the server keeps and saves: the measurement object and the
    ''' display's own state (UIState, any serialisable object the UI stores).
    ''' </summary>
    <Serializable()> _
    Public Class MeasurementState
        Private m_MeasurementObj As New ODAMeasure
        Private m_UIState As Object

        Public Property MeasurementObj() As ODAMeasure
            Get
                Return m_MeasurementObj
            End Get
            Set(ByVal value As ODAMeasure)
                m_MeasurementObj = value
            End Set
        End Property

        Public Property UIState() As Object
            Get
                Return m_UIState
            End Get
            Set(ByVal value As Object)
                m_UIState = value
            End Set
        End Property
    End Class

    ''' <summary>The normalization state the server keeps.</summary>
    <Serializable()> _
    Public Class ODANormState
        Private m_NormalizationObj As New ODANormal

        Public Property NormalizationObj() As ODANormal
            Get
                Return m_NormalizationObj
            End Get
            Set(ByVal value As ODANormal)
                m_NormalizationObj = value
            End Set
        End Property
    End Class
#End Region

End Namespace
