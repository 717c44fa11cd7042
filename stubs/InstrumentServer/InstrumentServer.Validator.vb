' Stand-in for the instrument server's normalization check (InstrumentServer.NormalizationValidator):
' whether the normalization data in use cover the current measurement settings.
Option Strict On
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer

    ''' <summary>Checks the normalization against the settings and reports NormalizationState.</summary>
    Public Class NormalizationValidator

        ''' <summary>Good when the normalization covers the settings, else Bad.</summary>
        Public Enum eNormalzationState As Integer
            Good = 0
            Bad = 1
        End Enum

        Private ReadOnly m_Server As InstrumentServer
        Private m_LastReason As String = ""

        Friend Sub New(ByVal Server As InstrumentServer)
            m_Server = Server
        End Sub

        ''' <summary>Why the last Validate found the normalization Bad ("" when Good).</summary>
        Public ReadOnly Property Reason() As String
            Get
                Return m_LastReason
            End Get
        End Property

        ''' <summary>
        ''' Good when every port the settings measure has normalization data taken in the same
        ''' laser mode and RF modulation frequency over a range that covers the measurement
        ''' range; else Bad. Raises the server's NormalizationState event with the result.
        ''' </summary>
        Public Function Validate() As eNormalzationState
            Dim state As eNormalzationState = eNormalzationState.Good
            Dim why As String = ""
            Try
                Dim plan As SweepPlan = SweepPlan.FromSettings(m_Server.MeasState.MeasurementObj.Settings)
                Dim r As ODANormResults = m_Server.NormState.NormalizationObj.Results
                For p As Integer = 0 To 1
                    If Not plan.PortEnabled(p) Then Continue For
                    Dim np As ODANormPort = r.Port(CType(p, eODAPort))
                    Dim label As String = "Port " & (p + 1).ToString
                    If Not InstrumentServer.CheckValidFirstPoint(np.Gain.RawData) OrElse Not InstrumentServer.CheckValidFirstPoint(np.GD.RawData) Then
                        why = label & " has no normalization."
                    ElseIf r.XStart > plan.XStart + 0.0005 OrElse r.XStop < plan.XStop - 0.0005 Then
                        why = label & " normalization (" & r.XStart.ToString("0.000") & " to " & r.XStop.ToString("0.000") & _
                              " nm) does not cover the measurement range (" & plan.XStart.ToString("0.000") & " to " & plan.XStop.ToString("0.000") & " nm)."
                    ElseIf r.TLSMode <> plan.LaserMode Then
                        why = label & " normalization was taken in " & InstrumentServer.LaserModeName(r.TLSMode) & " mode."
                    ElseIf Math.Abs(r.RFModulationFrequency - plan.RFModulationHz) >= 1 Then
                        why = label & " normalization was taken at another RF modulation frequency."
                    End If
                    If why <> "" Then
                        state = eNormalzationState.Bad
                        Exit For
                    End If
                Next
            Catch ex As Exception
                state = eNormalzationState.Bad
                why = ex.Message
            End Try
            m_LastReason = why
            m_Server.RaiseNormalizationStateEvent(state)
            Return state
        End Function

    End Class

End Namespace
