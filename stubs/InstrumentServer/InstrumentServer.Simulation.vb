' Stand-in for the instrument's acquisitions (part of InstrumentServer.InstrumentServer): the
' simulated device under test and test set, and the workers of Measure, Normalize, Length,
' ModBias and Monitor. Everything is computed from the settings taken at Trigger time.
Option Strict On
Option Explicit On

Imports System.Threading
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports Agilent.RALVITRA.Ag86038x.Engine

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer

#Region "Sweep and length plans"
    ''' <summary>The ports a plan measures, as the port mode gives them.</summary>
    Friend MustInherit Class PortPlan
        Public PortMode As ePortsEnabled

        Public Function PortEnabled(ByVal Port As Integer) As Boolean
            Select Case PortMode
                Case ePortsEnabled.Port1 : Return Port = 0
                Case ePortsEnabled.Port2 : Return Port = 1
                Case Else : Return True
            End Select
        End Function
    End Class

    ''' <summary>The wavelength points and conditions of one sweep, read from the settings.</summary>
    Friend NotInheritable Class SweepPlan
        Inherits PortPlan
        Public XStart As Double
        Public XStop As Double
        Public Increment As Double
        Public Points As Integer
        Public DispersionMode As eDispersionMode
        Public LaserMode As enumLaserMode
        Public IFBandwidthHz As Double
        Public IFBandwidth As ODASensitivity.eIFBandwidth
        Public Samples As Integer
        Public RFModulationHz As Double

        Public Shared Function FromSettings(ByVal s As ODASettings) As SweepPlan
            Return Custom(s.DispersionMode, s.XAxisParams.XAxisStart, s.XAxisParams.XAxisStop, _
                          CInt(s.Resolution.TracePointsSweptMode), s.Resolution.IncrementSteppedMode, s)
        End Function

        ''' <summary>
        ''' Swept: SweptPoints points spread evenly from start to stop. Stepped: start, start +
        ''' increment, ... up to stop (the last point may fall short of stop).
        ''' </summary>
        Public Shared Function Custom(ByVal Mode As eDispersionMode, ByVal Start As Double, ByVal [Stop] As Double, _
                                      ByVal SweptPoints As Integer, ByVal SteppedIncrement As Double, ByVal s As ODASettings) As SweepPlan
            Dim p As New SweepPlan
            p.DispersionMode = Mode
            p.XStart = Start
            p.PortMode = s.PortMode
            p.IFBandwidth = s.Sensitivity.IFBandwidth
            p.IFBandwidthHz = Math.Max(1, CInt(s.Sensitivity.IFBandwidth))
            p.Samples = Math.Max(1, s.Sensitivity.SamplesPerWavelengthStep)
            p.RFModulationHz = s.Resolution.RFModulationFrequency
            If p.RFModulationHz <= 0 Then p.RFModulationHz = 1000000000.0
            Dim span As Double = [Stop] - Start
            If Mode = eDispersionMode.Swept Then
                p.LaserMode = enumLaserMode.ContinuousSweep
                p.Points = Math.Max(2, SweptPoints)
                p.Increment = span / (p.Points - 1)
                p.XStop = [Stop]
            Else
                p.LaserMode = enumLaserMode.SteppedWavelength
                Dim inc As Double = SteppedIncrement
                If inc <= 0 OrElse Double.IsNaN(inc) Then inc = Math.Max(span / 100, 0.001)
                p.Points = Math.Max(2, CInt(Math.Floor(Math.Round(span / inc, 6))) + 1)
                p.Increment = inc
                p.XStop = Start + inc * (p.Points - 1)
            End If
            Return p
        End Function

        Public Function Wavelength(ByVal Index As Integer) As Double
            Return XStart + Increment * Index
        End Function

        Public ReadOnly Property MeasuresPolarization() As Boolean
            Get
                Return DispersionMode = eDispersionMode.SteppedPolarization
            End Get
        End Property


        Public ReadOnly Property TestType() As enumTestType
            Get
                Select Case DispersionMode
                    Case eDispersionMode.Swept : Return enumTestType.Sweep
                    Case eDispersionMode.SteppedPolarization : Return enumTestType.SweepDGD
                    Case Else : Return enumTestType.Gain
                End Select
            End Get
        End Property

        ''' <summary>The name the time estimate carries (the stepped name drives a point-counting progress bar).</summary>
        Public ReadOnly Property TestName() As String
            Get
                If DispersionMode = eDispersionMode.Swept Then Return "Swept GD/CD Measurement"
                Return "Stepped GD/CD Measurement"
            End Get
        End Property

        ''' <summary>
        ''' Time per point (ms) of the simulation: narrower IF bandwidth, more samples per step
        ''' and polarization measurement take longer. The whole sweep is kept between 1.5 and 12 s.
        ''' </summary>
        Public ReadOnly Property PointMilliseconds() As Double
            Get
                Dim perPoint As Double
                Select Case DispersionMode
                    Case eDispersionMode.Swept
                        perPoint = 3.0 * Math.Sqrt(300.0 / IFBandwidthHz)
                    Case eDispersionMode.SteppedPolarization
                        perPoint = 7.0 * Math.Sqrt(300.0 / IFBandwidthHz) * Math.Sqrt(Samples / 21.0)
                    Case Else
                        perPoint = 5.0 * Math.Sqrt(300.0 / IFBandwidthHz) * Math.Sqrt(Samples / 21.0)
                End Select
                Dim total As Double = Math.Min(12000, Math.Max(1500, perPoint * Points))
                Return total / Points
            End Get
        End Property

        Public ReadOnly Property SweepMilliseconds() As Double
            Get
                Return PointMilliseconds * Points
            End Get
        End Property

        ''' <summary>Group-delay noise (ps rms) of one point.</summary>
        Public ReadOnly Property GDNoise() As Double
            Get
                Dim averaging As Double = 1
                If DispersionMode <> eDispersionMode.Swept Then averaging = Math.Sqrt(Samples / 21.0)
                Return 0.03 * Math.Sqrt(IFBandwidthHz / 300.0) * (1000000000.0 / RFModulationHz) / averaging
            End Get
        End Property

        ''' <summary>Gain/loss noise (dB rms) of one point.</summary>
        Public ReadOnly Property LossNoise() As Double
            Get
                Dim averaging As Double = 1
                If DispersionMode <> eDispersionMode.Swept Then averaging = Math.Sqrt(Samples / 21.0)
                Return 0.004 * Math.Sqrt(IFBandwidthHz / 300.0) / averaging
            End Get
        End Property
    End Class

    ''' <summary>The length settings at trigger time.</summary>
    Friend NotInheritable Class LengthPlan
        Inherits PortPlan
        Public Measured As Boolean
        Public SpecifiedLength(1) As Double
        Public IndexOfRefraction As Double

        Public Shared Function FromSettings(ByVal s As ODASettings) As LengthPlan
            Dim p As New LengthPlan
            p.Measured = (s.Length.LengthMode = ODALength.eLengthMode.Measured)
            p.SpecifiedLength(0) = s.Length.SpecifiedLengthPort1
            p.SpecifiedLength(1) = s.Length.SpecifiedLengthPort2
            p.IndexOfRefraction = s.Length.IndexOfRefraction
            If p.IndexOfRefraction <= 0 Then p.IndexOfRefraction = 1.468
            p.PortMode = s.PortMode
            Return p
        End Function

    End Class
#End Region

#Region "Device model"
    ''' <summary>
    ''' The simulated device under test on each port: a dispersive component (group delay rising
    ''' with wavelength, with a small ripple) in series with a fibre of the port's specified
    ''' length, plus insertion loss with a ripple, small PDL and DGD. The test set adds its own
    ''' response, which a normalization measures and removes.
    ''' </summary>
    Friend NotInheritable Class DeviceModel
        Private Sub New()
        End Sub

        Private Const RefWL As Double = 1550.0
        ' Component dispersion at 1550 nm (ps/nm) and its slope (ps/nm^2) per port.
        Private Shared ReadOnly CD0 As Double() = {20.0, 12.0}
        Private Shared ReadOnly CDSlope As Double() = {0.08, 0.05}
        Private Shared ReadOnly GD0 As Double() = {150.0, 90.0}
        Private Shared ReadOnly GDRipple As Double() = {0.8, 0.5}
        Private Shared ReadOnly GDRipplePeriod As Double() = {1.7, 2.3}
        Private Shared ReadOnly IL0 As Double() = {3.2, 4.1}
        Private Shared ReadOnly ILRipple As Double() = {0.12, 0.08}
        Private Shared ReadOnly ILRipplePeriod As Double() = {2.9, 3.7}
        ' Standard single-mode fibre: zero-dispersion wavelength (nm), slope (ps/nm^2/km),
        ' attenuation (dB/km), PMD coefficient (ps/sqrt(km)), group index.
        Private Const FibreLambda0 As Double = 1312.0
        Private Const FibreS0 As Double = 0.092
        Private Const FibreLoss As Double = 0.2
        Private Const FibrePMD As Double = 0.1
        Public Const FibreGroupIndex As Double = 1.4682
        Public Const SpeedOfLight As Double = 299792458.0

        Private Shared Function FibreGD(ByVal WL As Double, ByVal LengthKm As Double) As Double
            Dim l04 As Double = Math.Pow(FibreLambda0, 4)
            Return LengthKm * FibreS0 / 8.0 * ((WL * WL + l04 / (WL * WL)) - (RefWL * RefWL + l04 / (RefWL * RefWL)))
        End Function

        Private Shared Function FibreCD(ByVal WL As Double, ByVal LengthKm As Double) As Double
            Return LengthKm * FibreS0 / 4.0 * (WL - Math.Pow(FibreLambda0, 4) / Math.Pow(WL, 3))
        End Function

        ''' <summary>Relative group delay of the device (ps).</summary>
        Public Shared Function GD(ByVal Port As Integer, ByVal WL As Double, ByVal LengthM As Double) As Double
            Dim d As Double = WL - RefWL
            Return GD0(Port) + CD0(Port) * d + CDSlope(Port) / 2 * d * d + _
                   GDRipple(Port) * Math.Sin(2 * Math.PI * (WL - 1500) / GDRipplePeriod(Port) + Port) + _
                   FibreGD(WL, LengthM / 1000.0)
        End Function

        ''' <summary>Chromatic dispersion of the device (ps/nm): the slope of GD.</summary>
        Public Shared Function CD(ByVal Port As Integer, ByVal WL As Double, ByVal LengthM As Double) As Double
            Dim d As Double = WL - RefWL
            Return CD0(Port) + CDSlope(Port) * d + _
                   GDRipple(Port) * 2 * Math.PI / GDRipplePeriod(Port) * Math.Cos(2 * Math.PI * (WL - 1500) / GDRipplePeriod(Port) + Port) + _
                   FibreCD(WL, LengthM / 1000.0)
        End Function

        ''' <summary>Gain of the device (dB, negative for a loss).</summary>
        Public Shared Function Gain(ByVal Port As Integer, ByVal WL As Double, ByVal LengthM As Double) As Double
            Dim loss As Double = IL0(Port) + FibreLoss * LengthM / 1000.0 + 0.004 * (WL - RefWL) + _
                                 ILRipple(Port) * Math.Sin(2 * Math.PI * (WL - 1500) / ILRipplePeriod(Port) + 0.5 * Port)
            Return -loss
        End Function

        ''' <summary>Polarization-dependent loss (dB).</summary>
        Public Shared Function PDL(ByVal Port As Integer, ByVal WL As Double) As Double
            Dim s As Double = Math.Sin(2 * Math.PI * (WL - 1500) / (7.3 + Port))
            Return 0.12 + 0.05 * Port + 0.08 * s * s
        End Function

        ''' <summary>Differential group delay (ps).</summary>
        Public Shared Function DGD(ByVal Port As Integer, ByVal WL As Double, ByVal LengthM As Double) As Double
            Return 0.25 + 0.05 * Port + 0.15 * Math.Abs(Math.Sin(2 * Math.PI * (WL - 1500) / (4.1 + 0.7 * Port))) + _
                   FibrePMD * Math.Sqrt(Math.Max(0, LengthM) / 1000.0)
        End Function

        ''' <summary>Group delay of the test set itself (ps): what a normalization measures.</summary>
        Public Shared Function SystemGD(ByVal Port As Integer, ByVal WL As Double, ByVal RFHz As Double) As Double
            ' The phase-to-delay conversion of the test set depends on the RF modulation frequency.
            Return 2.0 * Math.Sin(2 * Math.PI * (WL - 1500) / (11.0 + Port)) + 0.3 * (WL - RefWL) / 50.0 + _
                   0.5 * Math.Cos(RFHz / 1000000000.0)
        End Function

        ''' <summary>Gain of the test set itself (dB).</summary>
        Public Shared Function SystemGain(ByVal Port As Integer, ByVal WL As Double) As Double
            Return -(1.2 + 0.2 * Port + 0.05 * Math.Sin(2 * Math.PI * (WL - 1500) / 5.5))
        End Function

        ''' <summary>Polarization-dependent amplitude of the test set (dB), removed with PDA.</summary>
        Public Shared Function SystemPDA(ByVal Port As Integer, ByVal WL As Double) As Double
            Return 0.02 * Math.Sin(2 * Math.PI * (WL - 1500) / (13.0 + Port))
        End Function
    End Class
#End Region

    Partial Public Class InstrumentServer

#Region "Noise"
        Private Function Gaussian(ByVal Sigma As Double) As Double
            Dim u1 As Double, u2 As Double
            SyncLock m_Random
                u1 = 1.0 - m_Random.NextDouble()
                u2 = m_Random.NextDouble()
            End SyncLock
            Return Sigma * Math.Sqrt(-2.0 * Math.Log(u1)) * Math.Cos(2.0 * Math.PI * u2)
        End Function

        ''' <summary>Subtracts the GD at the point the offset mode names from every point.</summary>
        Private Shared Sub OffsetGD(ByVal Data() As Double, ByVal Mode As ODASensitivity.eGDOffsetMode)
            Dim min As Double = Double.PositiveInfinity, max As Double = Double.NegativeInfinity
            For Each v As Double In Data
                If v < min Then min = v
                If v > max Then max = v
            Next
            If min > max Then Return
            Dim ref As Double
            Select Case Mode
                Case ODASensitivity.eGDOffsetMode.CenterPoint : ref = Data(Data.Length \ 2)
                Case ODASensitivity.eGDOffsetMode.MinPoint : ref = min
                Case ODASensitivity.eGDOffsetMode.MaxPoint : ref = max
                Case ODASensitivity.eGDOffsetMode.AveragePeak : ref = (min + max) / 2
                Case Else : Return
            End Select
            If Double.IsNaN(ref) Then Return
            For i As Integer = 0 To Data.Length - 1
                Data(i) -= ref
            Next
        End Sub

        Private Shared Function NaNArray(ByVal n As Integer) As Double()
            Dim a(n - 1) As Double
            For i As Integer = 0 To n - 1
                a(i) = Double.NaN
            Next
            Return a
        End Function

        ''' <summary>Linear interpolation of normalization data; NaN outside its range or without data.</summary>
        Private Shared Function Interpolate(ByVal Data() As Double, ByVal XStart As Double, ByVal XStop As Double, ByVal WL As Double) As Double
            If Data Is Nothing OrElse Data.Length < 2 Then Return Double.NaN
            If WL < XStart - 0.000001 OrElse WL > XStop + 0.000001 Then Return Double.NaN
            Dim pos As Double = (WL - XStart) / (XStop - XStart) * (Data.Length - 1)
            Dim i As Integer = CInt(Math.Floor(pos))
            If i < 0 Then i = 0
            If i >= Data.Length - 1 Then i = Data.Length - 2
            Dim f As Double = pos - i
            Return Data(i) * (1 - f) + Data(i + 1) * f
        End Function

        Private Function PortLabel(ByVal Port As Integer) As String
            Return "Port " & (Port + 1).ToString
        End Function
#End Region

#Region "Measure"
        Private Sub MeasureWorker(ByVal Plan As SweepPlan, ByVal Length As LengthPlan, ByVal Repeat As Boolean)
            Dim completed As Boolean = False
            Try
                m_LaserOn = True
                RaiseEvent TriggerProgress(enumStatus.InProgress, enumAcquisitionMode.Measure)
                Do
                    If m_LambdaZeroPending Then RunLambdaZero(enumEngineState.Measuring, enumAcquisitionMode.Measure)
                    If AbortRequested OrElse Not RunWavelengthMeter(enumAcquisitionMode.Measure) Then Exit Do
                    If Length.Measured Then
                        If Not RunLength(Length, enumAcquisitionMode.Measure) Then Exit Do
                    End If
                    If Not RunMeasureSweep(Plan, Length) Then Exit Do
                    If Not Repeat Then
                        completed = True
                        Exit Do
                    End If
                    ' Repeat: next sweep after a short pause, until Abort.
                    If Not PauseFor(300) Then Exit Do
                Loop
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Measurement failed", ex.ToString, True, False)
            Finally
                EndTrigger(enumAcquisitionMode.Measure, completed)
            End Try
        End Sub

        ''' <summary>One measurement sweep; False when it was aborted.</summary>
        Private Function RunMeasureSweep(ByVal Plan As SweepPlan, ByVal Length As LengthPlan) As Boolean
            Dim n As Integer = Plan.Points
            Dim res As ODAMeasResults = m_MeasState.MeasurementObj.Results
            Dim norm As ODANormResults = m_NormState.NormalizationObj.Results
            Dim pda As Boolean = m_NormState.NormalizationObj.PDAEnabled

            RaiseEvent EstimatedTestTime(Plan.TestName, TimeSpan.FromMilliseconds(Plan.SweepMilliseconds))

            ' Fresh arrays (no value yet = NaN), filled point by point below.
            Dim gd(1)(), cd(1)(), gain(1)(), pdl(1)(), pmd(1)() As Double
            SyncLock m_Lock
                res.SetAxis(Plan.XStart, Plan.XStop, n)
                res.DispersionMode = Plan.DispersionMode
                res.RFModulationFrequency = Plan.RFModulationHz
                res.IFBandwidth = Plan.IFBandwidth
                res.PortMode = Plan.PortMode
                For p As Integer = 0 To 1
                    Dim port As ODAMeasPort = res.Port(CType(p, eODAPort))
                    gd(p) = NaNArray(n) : cd(p) = NaNArray(n) : gain(p) = NaNArray(n)
                    pdl(p) = NaNArray(n) : pmd(p) = NaNArray(n)
                    For Each pair As KeyValuePair(Of ODABaseResults, Double()) In New KeyValuePair(Of ODABaseResults, Double())() { _
                            New KeyValuePair(Of ODABaseResults, Double())(port.GD, gd(p)), _
                            New KeyValuePair(Of ODABaseResults, Double())(port.CD, cd(p)), _
                            New KeyValuePair(Of ODABaseResults, Double())(port.Gain, gain(p)), _
                            New KeyValuePair(Of ODABaseResults, Double())(port.PDL, pdl(p)), _
                            New KeyValuePair(Of ODABaseResults, Double())(port.PMD, pmd(p))}
                        pair.Key.SetAxis(Plan.XStart, Plan.XStop, n)
                        pair.Key.DispersionMode = Plan.DispersionMode
                        pair.Key.RawData = pair.Value
                    Next
                Next
            End SyncLock

            RaiseEvent SweepProgress(enumStatus.InProgress, Plan.TestType, enumAcquisitionMode.Measure)

            ' Normalization data that cover a point remove the test set's own response there;
            ' without them the raw (test set + device) values are reported.
            Dim normGD(1)(), normGain(1)(), normPDA(1)() As Double
            For p As Integer = 0 To 1
                Dim np As ODANormPort = norm.Port(CType(p, eODAPort))
                normGD(p) = np.GD.RawData
                normGain(p) = np.Gain.RawData
                normPDA(p) = If(pda AndAlso np.PDA.Enabled, np.PDA.PDAArray, Nothing)
            Next
            Dim normUsable As Boolean = Math.Abs(norm.RFModulationFrequency - Plan.RFModulationHz) < 1 AndAlso norm.TLSMode = Plan.LaserMode

            Dim t0 As DateTime = DateTime.Now
            Dim perPoint As Double = Plan.PointMilliseconds
            Dim cdNoise As Double = Plan.GDNoise * Math.Sqrt(2) / Math.Max(Plan.Increment, 0.05)
            For i As Integer = 0 To n - 1
                ' Pace the sweep: point i is due at i * perPoint after the start.
                Dim due As Double = (i + 1) * perPoint - (DateTime.Now - t0).TotalMilliseconds
                If due > 0 Then
                    If Not PauseFor(due) Then Return False
                ElseIf AbortRequested Then
                    Return False
                End If

                Dim wl As Double = Plan.Wavelength(i)
                Dim upd(1) As tstObject.structUpdateData
                For p As Integer = 0 To 1
                    upd(p).iIndex = i
                    If Not Plan.PortEnabled(p) Then Continue For
                    Dim lengthM As Double = Length.SpecifiedLength(p)
                    Dim rawGD As Double = DeviceModel.GD(p, wl, lengthM) + DeviceModel.SystemGD(p, wl, Plan.RFModulationHz)
                    Dim rawGain As Double = DeviceModel.Gain(p, wl, lengthM) + DeviceModel.SystemGain(p, wl)
                    Dim rawCD As Double = DeviceModel.CD(p, wl, lengthM)
                    If normUsable Then
                        Dim ngd As Double = Interpolate(normGD(p), norm.XStart, norm.XStop, wl)
                        Dim ngain As Double = Interpolate(normGain(p), norm.XStart, norm.XStop, wl)
                        If Not Double.IsNaN(ngd) Then rawGD -= ngd
                        If Not Double.IsNaN(ngain) Then rawGain -= ngain
                    End If
                    If Plan.MeasuresPolarization Then
                        ' Polarization-resolved measurement: the test set's PDA shows up in the
                        ' gain unless the PDA correction removes it.
                        Dim pdaErr As Double = DeviceModel.SystemPDA(p, wl)
                        Dim corr As Double = Interpolate(normPDA(p), norm.XStart, norm.XStop, wl)
                        If Not Double.IsNaN(corr) Then pdaErr -= corr
                        rawGain += pdaErr
                    End If
                    gd(p)(i) = rawGD + Gaussian(Plan.GDNoise)
                    cd(p)(i) = rawCD + Gaussian(cdNoise)
                    gain(p)(i) = rawGain + Gaussian(Plan.LossNoise)
                    If Plan.MeasuresPolarization Then
                        pdl(p)(i) = Math.Max(0, DeviceModel.PDL(p, wl) + Gaussian(Plan.LossNoise))
                        pmd(p)(i) = Math.Max(0, DeviceModel.DGD(p, wl, lengthM) + Gaussian(Plan.GDNoise))
                        upd(p).PMD = New tstObject.structDataPoint(pmd(p)(i), True)
                    End If
                    upd(p).PowerMonitor = New tstObject.structDataPoint(gain(p)(i), True)
                    upd(p).DriftMonitor = New tstObject.structDataPoint(gd(p)(i), True)
                Next
                RaiseEvent NewDataUpdate(upd(0), upd(1), enumLaserMode.MeasureData, enumAcquisitionMode.Measure)
            Next

            ' The GD trace is referenced to zero where the sensitivity settings ask (centre,
            ' minimum or maximum point, or no offset).
            For p As Integer = 0 To 1
                If Plan.PortEnabled(p) Then OffsetGD(gd(p), m_MeasState.MeasurementObj.Settings.Sensitivity.GDOffsetMode)
            Next
            res.Time = DateTime.Now
            ' The group-delay data are final: the continuous data logging hook exports here.
            RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.GroupDelay, enumAcquisitionMode.Measure)
            RaiseEvent SweepProgress(enumStatus.Complete, Plan.TestType, enumAcquisitionMode.Measure)
            Return True
        End Function
#End Region

#Region "Wavelength meter"
        ''' <summary>Environment variable that attaches a simulated wavelength meter (any value).</summary>
        Public Const WavelengthMeterVariable As String = "ODA_WAVELENGTH_METER"

        ''' <summary>
        ''' Looks for the wavelength meter on GPIB address 10, as start-up and Preset do: the
        ''' simulated meter answers when the environment variable is set.
        ''' </summary>
        Private Sub DetectWavelengthMeter()
            m_MeasState.MeasurementObj.Settings.MWMParams.Detected = Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable(WavelengthMeterVariable))
        End Sub

        ''' <summary>The meter's wavelength correction, when it is detected and enabled; False when aborted.</summary>
        Private Function RunWavelengthMeter(ByVal Mode As enumAcquisitionMode) As Boolean
            Dim mwm As ODAMWMParams = m_MeasState.MeasurementObj.Settings.MWMParams
            If Not (mwm.Detected AndAlso mwm.Enabled) Then Return True
            RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.WavelenMeter, Mode)
            If Not PauseFor(300) Then Return False
            RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.WavelenMeter, Mode)
            Return True
        End Function
#End Region

#Region "Length"
        Private Sub LengthWorker(ByVal Length As LengthPlan)
            Dim completed As Boolean = False
            Try
                m_LaserOn = True
                RaiseEvent TriggerProgress(enumStatus.InProgress, enumAcquisitionMode.Length)
                completed = RunLength(Length, enumAcquisitionMode.Length)
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Length measurement failed", ex.ToString, True, False)
            Finally
                EndTrigger(enumAcquisitionMode.Length, completed)
            End Try
        End Sub

        ''' <summary>
        ''' Length test: the time of flight through each enabled port's device (of the port's
        ''' specified length, in fibre of group index 1.4682) is measured with 1 ps timing noise
        ''' and turned into a length with the index of refraction set. False when aborted.
        ''' </summary>
        Private Function RunLength(ByVal Length As LengthPlan, ByVal Mode As enumAcquisitionMode) As Boolean
            Const DurationMs As Double = 1200
            RaiseEvent EstimatedTestTime("Length Measurement", TimeSpan.FromMilliseconds(DurationMs))
            RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.Length, Mode)
            If Not PauseFor(DurationMs) Then Return False
            Dim res As ODAMeasResults = m_MeasState.MeasurementObj.Results
            Dim details As New System.Text.StringBuilder
            For p As Integer = 0 To 1
                If Not Length.PortEnabled(p) Then Continue For
                Dim tofSeconds As Double = Length.SpecifiedLength(p) * DeviceModel.FibreGroupIndex / DeviceModel.SpeedOfLight
                tofSeconds += Gaussian(0.000000000001)
                Dim measured As Double = Math.Max(0, tofSeconds * DeviceModel.SpeedOfLight / Length.IndexOfRefraction)
                res.Port(CType(p, eODAPort)).FiberLengthResults = measured
                details.Append(PortLabel(p) & ": " & measured.ToString("0.000") & " m (delay " & (tofSeconds * 1000000000.0).ToString("0.000") & " ns)  ")
            Next
            RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.Length, Mode)
            SafeLog(EventLogEntryType.Information, "Measured length: " & details.ToString.Trim, _
                    "Index of refraction " & Length.IndexOfRefraction.ToString("0.0000") & ".", False, False)
            Return True
        End Function
#End Region

#Region "Normalize"
        Private Sub NormalizeWorker(ByVal Plan As SweepPlan, ByVal PDA As Boolean)
            Dim completed As Boolean = False
            Dim r As ODANormResults = m_NormState.NormalizationObj.Results
            ' Kept to put back if the normalization is aborted.
            Dim saved As New List(Of Object())
            Try
                m_LaserOn = True
                RaiseEvent TriggerProgress(enumStatus.InProgress, enumAcquisitionMode.Normalize)
                Dim estimate As Double = Plan.SweepMilliseconds + If(PDA, 1000, 0)
                RaiseEvent EstimatedTestTime("Normalization", TimeSpan.FromMilliseconds(estimate))

                If PDA Then
                    ' Polarization-dependent amplitude: optimise the modulator, then settle.
                    RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.OMOS, enumAcquisitionMode.Normalize)
                    If Not PauseFor(500) Then Exit Try
                    RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.OMOS, enumAcquisitionMode.Normalize)
                End If
                ' The meter's step lies between OMOS and LambdaZero, as the display numbers them.
                If Not RunWavelengthMeter(enumAcquisitionMode.Normalize) Then Exit Try
                If PDA Then
                    RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.LambdaZero, enumAcquisitionMode.Normalize)
                    If Not PauseFor(500) Then Exit Try
                    RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.LambdaZero, enumAcquisitionMode.Normalize)
                End If

                Dim n As Integer = Plan.Points
                Dim gd(1)(), gain(1)() As Double
                SyncLock m_Lock
                    ' The ports share one axis: a port not renewed keeps its data only when they
                    ' were taken over the same points.
                    For p As Integer = 0 To 1
                        Dim np As ODANormPort = r.Port(CType(p, eODAPort))
                        saved.Add(New Object() {np.GD.RawData, np.Gain.RawData, np.Time, np.PDA.PDAArray, np.PDA.Enabled})
                    Next
                    saved.Add(New Object() {r.XStart, r.XStop, r.XIncrement, r.TLSMode, r.RFModulationFrequency, r.DispersionMode})
                    For p As Integer = 0 To 1
                        If Plan.PortEnabled(p) Then Continue For
                        Dim other As ODANormPort = r.Port(CType(p, eODAPort))
                        ' A port cleared (Clear... dialog) holds no data array at all.
                        Dim otherPoints As Integer = If(other.Gain.RawData Is Nothing, 0, other.Gain.RawData.Length)
                        Dim keep As Boolean = SameAxis(r.XStart, r.XStop, otherPoints, Plan.XStart, Plan.XStop, n) AndAlso _
                                              r.TLSMode = Plan.LaserMode AndAlso Math.Abs(r.RFModulationFrequency - Plan.RFModulationHz) < 1
                        If Not keep AndAlso otherPoints > 0 Then
                            other.ClearResults()
                            SafeLog(EventLogEntryType.Warning, PortLabel(p) & " normalization cleared", _
                                    "It was taken over other points or conditions than the new normalization.", False, False)
                        End If
                    Next
                    r.SetAxis(Plan.XStart, Plan.XStop, n)
                    r.DispersionMode = Plan.DispersionMode
                    r.TLSMode = Plan.LaserMode
                    r.RFModulationFrequency = Plan.RFModulationHz
                    For p As Integer = 0 To 1
                        If Not Plan.PortEnabled(p) Then Continue For
                        Dim np As ODANormPort = r.Port(CType(p, eODAPort))
                        gd(p) = NaNArray(n)
                        gain(p) = NaNArray(n)
                        np.GD.SetAxis(Plan.XStart, Plan.XStop, n)
                        np.Gain.SetAxis(Plan.XStart, Plan.XStop, n)
                        np.GD.RawData = gd(p)
                        np.Gain.RawData = gain(p)
                    Next
                End SyncLock

                RaiseEvent SweepProgress(enumStatus.InProgress, Plan.TestType, enumAcquisitionMode.Normalize)
                Dim t0 As DateTime = DateTime.Now
                Dim perPoint As Double = Plan.PointMilliseconds
                Dim aborted As Boolean = False
                For i As Integer = 0 To n - 1
                    Dim due As Double = (i + 1) * perPoint - (DateTime.Now - t0).TotalMilliseconds
                    If due > 0 Then
                        If Not PauseFor(due) Then aborted = True : Exit For
                    ElseIf AbortRequested Then
                        aborted = True : Exit For
                    End If
                    Dim wl As Double = Plan.Wavelength(i)
                    Dim upd(1) As tstObject.structUpdateData
                    For p As Integer = 0 To 1
                        upd(p).iIndex = i
                        If Not Plan.PortEnabled(p) Then Continue For
                        ' Through connection: only the test set's own response is measured.
                        gd(p)(i) = DeviceModel.SystemGD(p, wl, Plan.RFModulationHz) + Gaussian(Plan.GDNoise)
                        gain(p)(i) = DeviceModel.SystemGain(p, wl) + Gaussian(Plan.LossNoise)
                        upd(p).PowerMonitor = New tstObject.structDataPoint(gain(p)(i), True)
                        upd(p).DriftMonitor = New tstObject.structDataPoint(gd(p)(i), True)
                    Next
                    RaiseEvent NewDataUpdate(upd(0), upd(1), enumLaserMode.MeasureData, enumAcquisitionMode.Normalize)
                Next
                If aborted Then Exit Try

                Dim now As DateTime = DateTime.Now
                For p As Integer = 0 To 1
                    If Not Plan.PortEnabled(p) Then Continue For
                    Dim np As ODANormPort = r.Port(CType(p, eODAPort))
                    np.Time = now
                    If PDA Then
                        Dim pdaArr(n - 1) As Double
                        For i As Integer = 0 To n - 1
                            pdaArr(i) = DeviceModel.SystemPDA(p, Plan.Wavelength(i)) + Gaussian(Plan.LossNoise / 4)
                        Next
                        np.PDA.PDAArray = pdaArr
                        np.PDA.Enabled = True
                    Else
                        np.PDA.PDAArray = Nothing
                        np.PDA.Enabled = False
                    End If
                Next
                RaiseEvent SweepProgress(enumStatus.Complete, Plan.TestType, enumAcquisitionMode.Normalize)
                completed = True
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Normalization failed", ex.ToString, True, False)
            Finally
                If Not completed AndAlso saved.Count = 3 Then RestoreNormalization(r, saved)
                EndTrigger(enumAcquisitionMode.Normalize, completed)
                If completed Then
                    Try
                        m_NormalizationValidator.Validate()
                    Catch
                    End Try
                End If
            End Try
        End Sub

        ''' <summary>Puts back the normalization data an aborted normalization replaced.</summary>
        Private Sub RestoreNormalization(ByVal r As ODANormResults, ByVal Saved As List(Of Object()))
            SyncLock m_Lock
                For p As Integer = 0 To 1
                    Dim np As ODANormPort = r.Port(CType(p, eODAPort))
                    Dim s As Object() = Saved(p)
                    np.GD.RawData = DirectCast(s(0), Double())
                    np.Gain.RawData = DirectCast(s(1), Double())
                    np.Time = DirectCast(s(2), DateTime)
                    np.PDA.PDAArray = DirectCast(s(3), Double())
                    np.PDA.Enabled = DirectCast(s(4), Boolean)
                Next
                Dim a As Object() = Saved(2)
                r.XStart = DirectCast(a(0), Double)
                r.XStop = DirectCast(a(1), Double)
                r.XIncrement = DirectCast(a(2), Double)
                r.TLSMode = DirectCast(a(3), enumLaserMode)
                r.RFModulationFrequency = DirectCast(a(4), Double)
                r.DispersionMode = DirectCast(a(5), eDispersionMode)
            End SyncLock
        End Sub
#End Region

#Region "Modulator bias"
        ''' <summary>
        ''' Finds the modulator bias: scans the bias from -8 to +8 V, measuring the modulator's
        ''' output (cos^2 transfer with a half-wave voltage of 3.6 V and a null that drifts with
        ''' temperature), and sets the rising quadrature point nearest 0 V.
        ''' </summary>
        Private Sub ModBiasWorker()
            Dim completed As Boolean = False
            Try
                m_LaserOn = True
                RaiseEvent TriggerProgress(enumStatus.InProgress, enumAcquisitionMode.ModBias)
                Const VMin As Double = -8, VMax As Double = 8, VStep As Double = 0.1
                Dim count As Integer = CInt((VMax - VMin) / VStep) + 1
                Dim stepMs As Double = 2000.0 / count
                RaiseEvent EstimatedTestTime("Optimizing Optical Modulator", TimeSpan.FromMilliseconds(stepMs * count))
                RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.OMOS, enumAcquisitionMode.ModBias)

                Const VPi As Double = 3.6
                Dim hours As Double = DateTime.Now.TimeOfDay.TotalHours
                Dim vNull As Double = 1.1 + 0.6 * Math.Sin(2 * Math.PI * hours / 5)
                Dim power(count - 1) As Double
                Dim aborted As Boolean = False
                For i As Integer = 0 To count - 1
                    If Not PauseFor(stepMs) Then aborted = True : Exit For
                    Dim v As Double = VMin + VStep * i
                    Dim c As Double = Math.Cos(Math.PI * (v - vNull) / (2 * VPi))
                    power(i) = c * c + Gaussian(0.003)
                Next
                If aborted Then Exit Try

                ' Smooth, differentiate, and take the steepest rising point nearest 0 V.
                Dim smooth(count - 1) As Double
                For i As Integer = 0 To count - 1
                    Dim s As Double = 0, k As Integer = 0
                    For j As Integer = Math.Max(0, i - 3) To Math.Min(count - 1, i + 3)
                        s += power(j) : k += 1
                    Next
                    smooth(i) = s / k
                Next
                Dim best As Double = Double.NaN
                Dim bestSlope As Double = 0
                Dim slopes(count - 1) As Double
                For i As Integer = 1 To count - 2
                    slopes(i) = (smooth(i + 1) - smooth(i - 1)) / (2 * VStep)
                Next
                Dim maxSlope As Double = 0
                For i As Integer = 1 To count - 2
                    If slopes(i) > maxSlope Then maxSlope = slopes(i)
                Next
                For i As Integer = 2 To count - 3
                    ' A local maximum of the slope within 10% of the steepest is a quadrature point.
                    If slopes(i) >= slopes(i - 1) AndAlso slopes(i) >= slopes(i + 1) AndAlso slopes(i) > 0.9 * maxSlope Then
                        Dim v As Double = VMin + VStep * i
                        If Double.IsNaN(best) OrElse Math.Abs(v) < Math.Abs(best) Then
                            best = v
                            bestSlope = slopes(i)
                        End If
                    End If
                Next
                If Double.IsNaN(best) Then
                    SafeLog(EventLogEntryType.Warning, "Modulator bias not found", "No quadrature point between " & VMin.ToString & " and " & VMax.ToString & " V.", True, False)
                    Exit Try
                End If
                m_NormState.NormalizationObj.ModBiasVoltage.RawDataValue = Math.Round(best, 2)
                RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.OMOS, enumAcquisitionMode.ModBias)
                SafeLog(EventLogEntryType.Information, "Modulator bias set to " & best.ToString("0.00") & " V", _
                        "Quadrature point with slope " & bestSlope.ToString("0.000") & " /V.", False, False)
                completed = True
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Modulator bias optimization failed", ex.ToString, True, False)
            Finally
                EndTrigger(enumAcquisitionMode.ModBias, completed)
            End Try
        End Sub
#End Region

#Region "Monitor"
        ''' <summary>
        ''' Real-time port monitor: at the centre wavelength of the measurement range, reports
        ''' each enabled port's gain (dB) and group delay (ps) about twice a second, with slow
        ''' drift and noise, until Abort.
        ''' </summary>
        Private Sub MonitorWorker(ByVal Plan As SweepPlan)
            Try
                m_LaserOn = True
                RaiseEvent TriggerProgress(enumStatus.InProgress, enumAcquisitionMode.Monitor)
                RaiseEvent SweepProgress(enumStatus.InProgress, enumTestType.Monitor, enumAcquisitionMode.Monitor)
                Dim wl As Double = (Plan.XStart + Plan.XStop) / 2
                Dim lengths As LengthPlan = LengthPlan.FromSettings(m_MeasState.MeasurementObj.Settings)
                Dim t0 As DateTime = DateTime.Now
                Dim index As Integer = 0
                Do
                    If Not PauseFor(448) Then Exit Do
                    Dim t As Double = (DateTime.Now - t0).TotalSeconds
                    Dim upd(1) As tstObject.structUpdateData
                    For p As Integer = 0 To 1
                        upd(p).iIndex = index
                        If Not Plan.PortEnabled(p) Then
                            upd(p).PowerMonitor = New tstObject.structDataPoint(Double.NaN, False)
                            upd(p).DriftMonitor = New tstObject.structDataPoint(Double.NaN, False)
                            Continue For
                        End If
                        Dim lengthM As Double = lengths.SpecifiedLength(p)
                        Dim powerDb As Double = DeviceModel.Gain(p, wl, lengthM) + DeviceModel.SystemGain(p, wl) + _
                                                0.002 * Math.Sin(2 * Math.PI * t / (60 + 15 * p)) + Gaussian(0.0005)
                        Dim driftPs As Double = 0.05 * Math.Sin(2 * Math.PI * t / (45 + 10 * p)) + 0.0004 * t + Gaussian(0.01)
                        upd(p).PowerMonitor = New tstObject.structDataPoint(powerDb, True)
                        upd(p).DriftMonitor = New tstObject.structDataPoint(driftPs, True)
                    Next
                    RaiseEvent NewPowerDriftMonitorData(upd(0), upd(1))
                    index += 1
                Loop
                RaiseEvent SweepProgress(enumStatus.Complete, enumTestType.Monitor, enumAcquisitionMode.Monitor)
            Catch ex As ThreadAbortException
            Catch ex As Exception
                SafeLog(EventLogEntryType.Error, "Port monitor failed", ex.ToString, True, False)
            Finally
                ' The monitor only ends by Abort.
                EndTrigger(enumAcquisitionMode.Monitor, False)
            End Try
        End Sub
#End Region

    End Class

End Namespace
