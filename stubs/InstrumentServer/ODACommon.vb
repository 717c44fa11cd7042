' Stand-in for the instrument object model's shared enumerations (ODACommon).
' Several caller files spell one member in different ways; the spellings of one meaning share
' one value (see the groups below).
Option Strict On

Namespace Agilent.RALVITRA.Ag86038x.InstrumentObjects

    <Serializable()> _
    Public NotInheritable Class ODACommon

        Private Sub New()
        End Sub

        ''' <summary>Trace of a graph: A (first) and B (second).</summary>
        Public Enum eTraceLetter As Integer
            A = 0
            TraceA = 0
            B = 1
            TraceB = 1
        End Enum

        ''' <summary>Instrument output port.</summary>
        Public Enum eODAPort As Integer
            Port1 = 0
            PortA = 0
            Port2 = 1
        End Enum

        ''' <summary>Ports measured. Both is 0 and Port1 is 1 (the quick-setup code casts 0 and 1).</summary>
        Public Enum ePortsEnabled As Integer
            Both = 0
            BothPorts = 0
            Port1 = 1
            Port1Only = 1
            Port2 = 2
            Port2Only = 2
        End Enum

        ''' <summary>What a trigger acquires.</summary>
        Public Enum enumAcquisitionMode As Integer
            Measure = 0
            ACQ_SWEEP = 0
            Normalize = 1
            Normalization = 1
            ACQ_THRU = 1
            Length = 2
            ACQ_LENGTH = 2
            eMeasurePortLength = 2
            ModBias = 3
            ACQ_MOD_BIAS = 3
            Monitor = 4
            ' The port monitor panel's trigger (the only caller); DisplayUI then sees Monitor.
            amMeasurement = 4
        End Enum

        ''' <summary>State of the measurement engine.</summary>
        Public Enum enumEngineState As Integer
            Idle = 0
            eIdle = 0
            Engine_Idle = 0
            StateInstrumentIdle = 0
            StateFinished = 0
            Measuring = 1
            eMeasuring = 1
            esMeasuring = 1
            StateMeasurementInProgress = 1
            PreparingInstrument = 2
            eInitializing = 2
            StateMeasurementPending = 2
            SettlingLaser = 3
            eNormalizing = 4
        End Enum

        ''' <summary>Progress status carried by the server's progress events.</summary>
        Public Enum enumStatus As Integer
            InProgress = 0
            Complete = 1
            Aborted = 2
        End Enum

        ''' <summary>Instrument hardware status.</summary>
        Public Enum eInstrumentStatus As Integer
            Idle = 0
            NetworkAnalyzerSettling = 1
            Busy = 2
        End Enum

        ''' <summary>Graph layout: one graph, a pair of graphs, or all four.</summary>
        Public Enum eLayoutMode As Integer
            [Single] = 0
            Layout_1x1 = 0
            Half = 1
            Layout_1x2 = 1
            Large = 2
            Layout_2x2 = 2
            Quad = 2
            eFull = 2
            eTall = 3
        End Enum

        ''' <summary>
        ''' Dispersion (laser) mode: GD/CD swept, GD/CD stepped, or GD/CD with DGD/PDL stepped.
        ''' Free is the mode in which DGD and PDL are measured.
        ''' </summary>
        Public Enum eDispersionMode As Integer
            Swept = 0
            eChromatic = 0
            CDSwept = 0
            Low = 0
            GDCD_SWEPT = 0
            StepSweep = 0
            Stepped = 1
            eStepChromaticNoPol = 1
            CDStepped = 1
            General = 1
            GDCD_STEPPED = 1
            PointPoint = 1
            SteppedPolarization = 2
            eStepChromaticWPol = 2
            CDPMDStepped = 2
            High = 2
            GDCD_DGD_STEPPED = 2
            StepSweepDistortion = 2
            Free = 2
            Fixed = 3
            Measured = 4
        End Enum

        ''' <summary>Laser operating mode.</summary>
        Public Enum enumLaserMode As Integer
            Stepped = 0
            SteppedWavelength = 0
            Swept = 1
            ContinuousSweep = 1
            MeasureData = 2
            SensitivitySpoof = 3
        End Enum

        ''' <summary>Measurement type of a trace, in the order of the measurement combo.</summary>
        Public Enum eMeasurementType As Integer
            None = 0
            UNDEFINED = 0
            GD = 1
            eDEGR = 1
            GroupDelay = 1
            CD = 2
            DCAWDR = 2
            ChromDisp = 2
            RTDchrom = 2
            PMD = 3
            PDL = 4
            Polarization = 4
            GainLoss = 5
            IL = 5
            LogMag = 5
            Magnitude = 5
            MagnitudeSquared = 6
            PhaseDegrees = 7
            PhaseRadians = 8
            PhaseUnwrapped = 9
            RTDvrelpl = 10
            RTDdchrom = 11
            RTDthrupol = 12
            RTDrelpol = 13
            RTDrelpower = 14
            RTDspectrum = 15
        End Enum

        ''' <summary>
        ''' Probability that the laser's next settling (lambda zero) interrupts work: Low shows red,
        ''' High green; the Settling* names are the status row's spellings of the same levels.
        ''' </summary>
        Public Enum enumTLSSettlingProbability As Integer
            Low = 0
            SettlingImminent = 0
            Medium = 1
            SettlingHighlyLikely = 1
            High = 2
            SettlingLeastLikely = 2
        End Enum

        Public Enum enumOnOff As Integer
            Off = 0
            [On] = 1
        End Enum

        ''' <summary>Result of a laser heater set-point search.</summary>
        Public Enum enumHeaterCode As Integer
            eHeaterCodeLocked = 0
            eHeaterCodeErrorNoLock = 1
            eHeaterCodeErrorBadLocked = 2
            eHeaterCodeErrorBadModeChange = 3
            eHeaterCodeErrorOutOfThermalControl = 4
        End Enum

        ''' <summary>Kind of test a progress or time-estimate event refers to.</summary>
        Public Enum enumTestType As Integer
            Sweep = 0
            Gain = 1
            GainGD = 2
            GroupDelay = 3
            SweepDGD = 4
            Length = 5
            Monitor = 6
            OMOS = 7
            LambdaZero = 8
            WavelenMeter = 9
            SpectralScan = 10
            TMS = 11
        End Enum

        Public Enum eTriggerType As Integer
            [Single] = 0
            Repeat = 1
        End Enum

        ''' <summary>One entry of the instrument's status log.</summary>
        <Serializable()> _
        Public Structure StatusEntry
            Public MessageType As EventLogEntryType
            Public Summary As String
            Public Detail As String
            Public TimeStamp As DateTime
            Public Attention As Boolean
            Public WindowsEventLog As Boolean

            Public Sub New(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Detail As String, ByVal Attention As Boolean, ByVal WindowsEventLog As Boolean)
                Me.MessageType = MessageType
                Me.Summary = Summary
                Me.Detail = Detail
                Me.TimeStamp = DateTime.Now
                Me.Attention = Attention
                Me.WindowsEventLog = WindowsEventLog
            End Sub
        End Structure

    End Class

End Namespace
