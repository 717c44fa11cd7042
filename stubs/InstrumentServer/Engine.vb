' Stand-in for the measurement engine's data-update structures (Engine.tstObject).
Option Strict On

Namespace Agilent.RALVITRA.Ag86038x.Engine

    ''' <summary>Holder of the per-point data the engine hands out with each update.</summary>
    <Serializable()> _
    Public Class tstObject

        ''' <summary>One value of an update and whether it holds data.</summary>
        <Serializable()> _
        Public Structure structDataPoint
            Public bValid As Boolean
            Public dData As Double

            Public Sub New(ByVal Value As Double, ByVal Valid As Boolean)
                dData = Value
                bValid = Valid
            End Sub
        End Structure

        ''' <summary>
        ''' Data of one port for one acquired point: the point index in the sweep, the DGD (PMD)
        ''' value, and the power and drift monitor readings.
        ''' </summary>
        <Serializable()> _
        Public Structure structUpdateData
            Public iIndex As Integer
            Public PMD As structDataPoint
            Public PowerMonitor As structDataPoint
            Public DriftMonitor As structDataPoint
        End Structure

    End Class

End Namespace
