' Holds the axis state of one on-screen graph with two traces, A on the left Y axis and B on the
' right, and pushes that state to one of four graph controls on the main form, chosen by
' GraphNumber. X is kept as start and stop values. Each Y axis is kept on its trace as a reference
' level plus units per division over ten divisions, converted to and from min/max through
' ReferenceLevelPosition. Autoscale and SnapScales take data or the current scale, round it with
' CleanRange125, set label formats with CleanAxisLabelFormat, then write the result back. Trace
' events redraw labels and Y axes, and PrepareForSerialize and RecoverFromSerialize detach and
' reattach those handlers as a pair.
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ag86038x
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer

''' <summary>
''' Two traces are built in the constructor, and index 0 always means trace A on the left axis while
''' index 1 means trace B on the right. Every UI call goes through MyUIGraph, so a missing main form
''' or an out-of-range GraphNumber turns those calls into null-reference failures, which most
''' callers here catch and log.
''' </summary>
<Serializable()> _
Public Class ODAGraph

    ''' <summary>
    ''' The numeric values matter: Autoscale subtracts 2 from LeftYAxis and RightYAxis to get trace
    ''' indexes 0 and 1, so renumbering these members breaks that mapping.
    ''' </summary>
    Public Enum eAxisType
        XAxis = 1
        LeftYAxis = 2
        RightYAxis = 3
    End Enum

    Public Enum eAxisEndPoint
        Minimum = 0
        Maximum = 1
    End Enum

#Region "Fields"

    ''' <summary>
    ''' Number of divisions, 0 to 10, from the bottom of a Y axis up to the reference level. It
    ''' defaults to 0, which puts the reference level at the axis minimum.
    ''' </summary>
    Dim m_RLPosition As Integer
    Dim m_XStart As Double
    Dim m_XStop As Double

    ''' <summary>
    ''' MIN_X and MAX_X are only the X range the constructor starts with. Nothing here clamps
    ''' XStart, XStop or SetXCenter to them.
    ''' </summary>
    Private Const MAX_X As Double = 1670
    Private Const MIN_X As Double = 1300

    ''' <summary>
    ''' Used as the 0.1 span threshold in CleanAxisLabelFormat, between the four- and three-decimal
    ''' label formats.
    ''' </summary>
    Private Const MIN_SPAN As Double = 0.1
    Private Const MAX_SPAN As Double = 370

#End Region

#Region "Constructor"


    ''' <summary>
    ''' Starts with the full default X range and creates trace A and trace B, each given a back
    ''' reference to this graph.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_XStart = MIN_X
        m_XStop = MAX_X

        ReDim m_Trace(0 To 1)
        m_Trace(0) = New ODATrace(Me, eTraceLetter.TraceA)
        m_Trace(1) = New ODATrace(Me, eTraceLetter.TraceB)

        ' Both WithEvents fields point at the same objects as the array, so the Handles clauses
        ' below receive events from the traces that Me(0) and Me(1) return.
        m_TraceA = m_Trace(0)
        m_TraceB = m_Trace(1)
    End Sub


#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter rejects values outside 0..10 with an ArgumentException. An accepted value redraws
    ''' both Y axes, because each axis min/max is derived from this position, and then replots the
    ''' reference line.
    ''' </summary>
    Public Property ReferenceLevelPosition() As Integer
        Get
            Return m_RLPosition
        End Get
        Set(ByVal value As Integer)
            If value <= 10 And value >= 0 Then
                m_RLPosition = value
                DisplayUpdateY(eTraceLetter.TraceA)
                DisplayUpdateY(eTraceLetter.TraceB)
                MyUIGraph.PlotReferenceLevel()
            Else
                Throw New ArgumentException("Reference Level Position must be between 0 and 10")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The field is stored before the UI push. If the graph control is missing or throws, the
    ''' failure is only written to the console, so the field and the drawn axis can disagree until
    ''' the next push.
    ''' </summary>
    Public Property XStart() As Double
        Get
            Return m_XStart
        End Get
        Set(ByVal value As Double)
            m_XStart = value
            Try
                MyUIGraph.SetAxisEndPoint(eAxisType.XAxis, value, eAxisEndPoint.Minimum)
            Catch e As Exception
                Console.WriteLine("Failed to set X Minimum on UIGraph")
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Same order as XStart: store first, then push the maximum to the UI, writing a console note
    ''' on failure.
    ''' </summary>
    Public Property XStop() As Double
        Get
            Return m_XStop
        End Get
        Set(ByVal value As Double)
            m_XStop = value
            Try
                MyUIGraph.SetAxisEndPoint(eAxisType.XAxis, value, eAxisEndPoint.Maximum)
            Catch e As Exception
                Console.WriteLine("Failed to set X Minimum on UIGraph")
            End Try

        End Set
    End Property
    ''' <summary>
    ''' Center and span become start and stop, e.g. center 1550 with span 20 gives 1540..1560. Both
    ''' fields are written directly and pushed in one call. No range check is made, and unlike the
    ''' properties a UI failure propagates to the caller.
    ''' </summary>
    Public Sub SetXCenter(ByVal CenterX As Double, ByVal Span As Double)
        m_XStart = CenterX - (Span / 2)
        m_XStop = CenterX + (Span / 2)
        MyUIGraph.SetAxisEndPoints(eAxisType.XAxis, m_XStart, m_XStop)
    End Sub

    ''' <summary>
    ''' A min/max pair used for every axis calculation here. Range is Max minus Min, so it is
    ''' negative if the pair is reversed.
    ''' </summary>
    Public Structure AxisEndPoints
        Dim MinValue As Double
        Dim MaxValue As Double

        Public Function Range() As Double
            Return MaxValue - MinValue
        End Function
    End Structure

    Private m_Trace() As ODATrace
    ''' <summary>
    ''' Default indexer, so Me(0) is trace A and Me(1) trace B. Only indexes 0 and 1 exist.
    ''' </summary>
    Default Public Property Trace(ByVal i As Integer) As ODATrace
        Get
            Return m_Trace(i)
        End Get
        Set(ByVal value As ODATrace)
            m_Trace(i) = value
        End Set
    End Property

    Private WithEvents m_TraceB As ODATrace
    Private WithEvents m_TraceA As ODATrace

#End Region


#Region "Trace Regions"
    ''' <summary>
    ''' TraceA maps to the left axis and trace 0, and any other letter to the right axis and trace
    ''' 1. The trace's reference level and units per division are turned into endpoints by
    ''' RefLevelToMinMax. Any failure is logged, and if logging itself fails it goes to the console,
    ''' so the caller never sees an exception.
    ''' </summary>
    Private Sub DisplayUpdateY(ByVal theTrace As eTraceLetter)
        Try
            Dim theAxis As eAxisType
            Dim theIndex As Integer
            If theTrace = eTraceLetter.TraceA Then
                theAxis = eAxisType.LeftYAxis
                theIndex = 0
            Else
                theAxis = eAxisType.RightYAxis
                theIndex = 1
            End If

            Dim EndPoints As AxisEndPoints = RefLevelToMinMax(Me(theIndex).ReferenceLevel, Me(theIndex).UnitsPerDivision)

            Me.MyUIGraph.SetAxisEndPoints(theAxis, EndPoints.MinValue, EndPoints.MaxValue)
        Catch ex As Exception
            Try
                InstServer.LogStatus("Unhandled error in ODAGraph.UpdateYLeft", EventLogEntryType.Error)
            Catch
                Console.WriteLine("Unhandled error in ODAGraph.UpdateYLeft")
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Selects which of the four graph controls this object drives, 0 to 3. It defaults to 0.
    ''' </summary>
    Public GraphNumber As Integer


    ''' <summary>
    ''' Returns Nothing when the main form is absent or GraphNumber is not 0 to 3, so callers must
    ''' expect Nothing.
    ''' </summary>
    Public Function MyUIGraph() As ucODAGraph
        If MainForm Is Nothing Then
            Try
                Console.Write("ODA Graph can't find MainForm")
            Catch
            End Try
            Return Nothing
        End If
        Select Case GraphNumber
            Case 0
                Return MainForm.UcODAGraph1
            Case 1
                Return MainForm.UcODAGraph2
            Case 2
                Return MainForm.UcODAGraph3
            Case 3
                Return MainForm.UcODAGraph4
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

#Region " Autoscale "

    ''' <summary>
    ''' Each overload call catches and logs its own errors, so a failure on one axis does not stop
    ''' the next from being scaled.
    ''' </summary>
    Public Sub Autoscale()
        Autoscale(eAxisType.XAxis)
        Autoscale(eAxisType.LeftYAxis)
        Autoscale(eAxisType.RightYAxis)
    End Sub


    ''' <summary>
    ''' X takes the measured result's start and stop. Y rescales its trace from the plotted data.
    ''' Every exception in either branch ends in the outer catch and is logged with the graph number
    ''' and axis.
    ''' </summary>
    Public Sub Autoscale(ByVal theAxis As eAxisType)
        Dim theAxisInt As Integer
        Dim theTrace As eTraceLetter
        Dim MinMaxPts As AxisEndPoints
        Try
            theAxisInt = theAxis
            Select Case theAxis
                Case eAxisType.XAxis
                    Try

                        Dim Res As ODAMeasResults = InstServer.MeasState.MeasurementObj.Results
                        MinMaxPts.MinValue = Res.XStart
                        MinMaxPts.MaxValue = Res.XStop

                        ' A zero at either end is taken as no valid result range, and the
                        ' settings' valid X limits are used instead.
                        If MinMaxPts.MinValue = 0.0 Or MinMaxPts.MaxValue = 0.0 Then
                            MinMaxPts.MinValue = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMin
                            MinMaxPts.MaxValue = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMax
                        End If

                        ' Assigning through the properties, not the fields, pushes the new
                        ' endpoints to the graph control.
                        XStart = MinMaxPts.MinValue
                        XStop = MinMaxPts.MaxValue

                        CleanAxisLabelFormat(MinMaxPts, eAxisType.XAxis)
                        ' Refreshes the X-scale panel only while it is the one shown, so its
                        ' fields reflect the new endpoints.
                        If UIManager.CurrentPanel = DisplayUI.PanelName.dispXScale Then
                            MainForm.UcXScale1.FetchValuesFromODADisp()
                        End If
                    Catch ex As ArgumentException
                        Console.WriteLine("Arg Exception in ODA Graph's Autoscale:" + ex.ToString)
                    End Try


                Case eAxisType.LeftYAxis, eAxisType.RightYAxis

                    Dim OffsetFromRefLevel As Double
                    Dim NewYScale As Double
                    Dim NewRefLevel As Double

                    ' LeftYAxis (2) gives index 0 and RightYAxis (3) gives index 1. The index is
                    ' also converted by value into the trace letter passed to the data lookup.
                    Dim TraceIndex As Integer = theAxisInt - 2
                    theTrace = CType(TraceIndex, eTraceLetter)
                    MinMaxPts = GetMinMaxPointsFromTraceData(theTrace)
                    OffsetFromRefLevel = MinMaxPts.Range()

                    ' The raw data extent is snapped to tidy endpoints before conversion, so the
                    ' trace receives a rounded reference level and scale, not the exact data
                    ' extremes.
                    MinMaxPts = CleanRange125(MinMaxPts.MinValue, MinMaxPts.MaxValue, theAxis)
                    CleanAxisLabelFormat(MinMaxPts, theAxis)

                    NewYScale = MinMaxToUnitsPerDiv(MinMaxPts.MinValue, MinMaxPts.MaxValue)
                    NewRefLevel = MinMaxToRefLev(MinMaxPts.MinValue, MinMaxPts.MaxValue)

                    ' The snapped pair goes back to the trace as reference level and units per
                    ' division. With ReferenceLevelPosition 8 and snapped endpoints -85..15, that
                    ' is 10 per division and a level of -85 + 10*8 = -5.
                    Me(TraceIndex).UpdateYAxis(NewRefLevel, NewYScale)


                    If UIManager.CurrentPanel = DisplayUI.PanelName.dispYScale Then
                        MainForm.UcYScale1.FetchValuesFromODADisp()
                    End If

            End Select
        Catch ex As Exception
            InstServer.LogStatus("ODAGraph: Error during autoscale of graph " & GraphNumber & " - Axis: " & theAxis.ToString & vbCrLf & ex.ToString, EventLogEntryType.Error)

        End Try
    End Sub


#End Region


    ''' <summary>
    ''' Scans the plotted values for trace A or B, skipping NaN points. A missing array, an empty
    ''' array (UBound -1, so the loop never runs) or an all-NaN array leaves MaxValue at negative
    ''' infinity, and these cases fall back to 0..1 so later scaling has a finite span.
    ''' </summary>
    Private Function GetMinMaxPointsFromTraceData(ByVal theTrace As eTraceLetter) As AxisEndPoints
        'Experimental version...goes direct to UI ODA tool
        Dim ExtractedData() As Double = Me.MyUIGraph().GetDataForGraph(theTrace)
        Dim MinMaxPts As AxisEndPoints
        If ExtractedData Is Nothing Then
            MinMaxPts.MinValue = 0
            MinMaxPts.MaxValue = 1
            Return MinMaxPts
        End If

        Dim iPoint As Integer = 0
        MinMaxPts.MinValue = Double.PositiveInfinity
        MinMaxPts.MaxValue = Double.NegativeInfinity
        For iPoint = 0 To UBound(ExtractedData)
            If Not Double.IsNaN(ExtractedData(iPoint)) Then
                If ExtractedData(iPoint) < MinMaxPts.MinValue Then
                    MinMaxPts.MinValue = ExtractedData(iPoint)
                End If
                If ExtractedData(iPoint) > MinMaxPts.MaxValue Then
                    MinMaxPts.MaxValue = ExtractedData(iPoint)
                End If
            End If
        Next
        If Double.IsNegativeInfinity(MinMaxPts.MaxValue) Then
            MinMaxPts.MaxValue = 1
            MinMaxPts.MinValue = 0
        End If
        Return MinMaxPts

    End Function


#Region " Scale & Label Formatting "
    ''' <summary>
    ''' Rounds a dirty min/max to a grid of 4 X or 10 Y divisions whose size depends on the axis
    ''' snap mode. The result is centered on a half-division multiple near the data center and spans
    ''' exactly divs divisions. Example, Y axis with three per decade: -63.2..-11.7 gives division
    ''' 5.15, mantissa 51.5, snapped to 100, division 10, center -37.45 rounded to -35, result
    ''' -85..15. Any span below 1e-7 is raised to 1e-7 so Log10 stays finite.
    ''' </summary>
    Private Function CleanRange125(ByVal DirtyMinValue As Double, ByVal DirtyMaxValue As Double, ByVal AxisName As eAxisType) As AxisEndPoints

        Dim FinalBottom As Double
        Dim FinalTop As Double
        Dim divs As Integer
        Dim DirtyDeltaDivSize As Double
        Dim RoughPower As Double
        Dim RoundDeltaDivSize As Double
        Dim NominalSpan As Double

        Dim SnapMode As ODADisplay.eSnapMode
        If AxisName = eAxisType.XAxis Then
            SnapMode = ODADisp.AxisSnapHorizontal
            divs = 4
        Else
            SnapMode = ODADisp.AxisSnapVertical
            divs = 10
        End If

        NominalSpan = Math.Abs(DirtyMinValue - DirtyMaxValue)
        If NominalSpan < 0.0000001 Then
            NominalSpan = 0.0000001
        End If

        '/* Calculate dirty delta-divSize */
        DirtyDeltaDivSize = NominalSpan / divs
        '/* calculate Rough power of ten */
        RoughPower = Math.Log10(DirtyDeltaDivSize)

        ' Taking one power below the floor puts the mantissa in the range 10 up to 100, which is
        ' the range the snap tables below cover. Values beyond them throw.
        RoughPower = Math.Floor(RoughPower) - 1

        '/* calculate Rough mantissa */
        RoundDeltaDivSize = DirtyDeltaDivSize / Math.Pow(10, RoughPower)


        ' A NaN input makes the span and mantissa NaN, and the axis then falls back to 0..10.
        If Double.IsNaN(RoundDeltaDivSize) Then
            CleanRange125.MinValue = 0
            CleanRange125.MaxValue = 10
            Return CleanRange125
        End If

        '/* Chop mantissa to 1 2 or 5 * power of ten */
        Select Case SnapMode
            ' With snapping off, the endpoints come back unchanged and none of the centering below
            ' applies.
            Case ODADisplay.eSnapMode.NoSnap
                CleanRange125.MaxValue = DirtyMaxValue
                CleanRange125.MinValue = DirtyMinValue
                Exit Function
            ' Rounds the mantissa up to a whole number, so the division size becomes an integer
            ' from 10 to 100 times the power.
            Case ODADisplay.eSnapMode.ExtraFine
                RoundDeltaDivSize = Math.Ceiling(RoundDeltaDivSize)
            Case ODADisplay.eSnapMode.Fine
                RoundDeltaDivSize = Math.Ceiling(RoundDeltaDivSize)
                ' An odd integer has a remainder of ±1 by 2, so it is bumped to the next even
                ' value, e.g. 37 becomes 38.
                If Math.Abs(Math.IEEERemainder(RoundDeltaDivSize, 2)) = 1 Then
                    RoundDeltaDivSize = RoundDeltaDivSize + 1
                End If
            ' Each table below rounds the mantissa up to its next listed step, never down, so the
            ' grid always covers at least the dirty span.
            Case ODADisplay.eSnapMode.ThreePerDecade

                Select Case RoundDeltaDivSize
                    Case Is <= 20
                        RoundDeltaDivSize = 20
                    Case Is <= 50
                        RoundDeltaDivSize = 50
                    Case Is <= 100
                        RoundDeltaDivSize = 100
                    Case Else
                        Throw New ApplicationException("Error rounding axis values")
                End Select


            Case ODADisplay.eSnapMode.FivePerDecade
                Select Case RoundDeltaDivSize
                    Case Is <= 15
                        RoundDeltaDivSize = 15
                    Case Is <= 25
                        RoundDeltaDivSize = 25
                    Case Is <= 50
                        RoundDeltaDivSize = 50
                    Case Is <= 75
                        RoundDeltaDivSize = 75
                    Case Is <= 100
                        RoundDeltaDivSize = 100
                    Case Else
                        Throw New ApplicationException("Error rounding axis values")
                End Select


            Case ODADisplay.eSnapMode.TenPerDecade
                Select Case RoundDeltaDivSize
                    Case Is <= 20
                        RoundDeltaDivSize = 20
                    Case Is <= 30
                        RoundDeltaDivSize = 30
                    Case Is <= 40
                        RoundDeltaDivSize = 40
                    Case Is <= 50
                        RoundDeltaDivSize = 50
                    Case Is <= 60
                        RoundDeltaDivSize = 60
                    Case Is <= 70
                        RoundDeltaDivSize = 70
                    Case Is <= 80
                        RoundDeltaDivSize = 80
                    Case Is <= 90
                        RoundDeltaDivSize = 90
                    Case Is <= 100
                        RoundDeltaDivSize = 100
                    Case Else
                        Throw New ApplicationException("Error rounding axis values")
                End Select


            Case ODADisplay.eSnapMode.TwentyPerDecade
                Select Case RoundDeltaDivSize
                    Case Is <= 15
                        RoundDeltaDivSize = 15
                    Case Is <= 20
                        RoundDeltaDivSize = 20
                    Case Is <= 25
                        RoundDeltaDivSize = 25
                    Case Is <= 30
                        RoundDeltaDivSize = 30
                    Case Is <= 35
                        RoundDeltaDivSize = 35
                    Case Is <= 40
                        RoundDeltaDivSize = 40
                    Case Is <= 45
                        RoundDeltaDivSize = 45
                    Case Is <= 50
                        RoundDeltaDivSize = 50
                    Case Is <= 55
                        RoundDeltaDivSize = 55
                    Case Is <= 60
                        RoundDeltaDivSize = 60
                    Case Is <= 65
                        RoundDeltaDivSize = 65
                    Case Is <= 70
                        RoundDeltaDivSize = 70
                    Case Is <= 75
                        RoundDeltaDivSize = 75
                    Case Is <= 80
                        RoundDeltaDivSize = 80
                    Case Is <= 85
                        RoundDeltaDivSize = 85
                    Case Is <= 90
                        RoundDeltaDivSize = 90
                    Case Is <= 95
                        RoundDeltaDivSize = 95
                    Case Is <= 100
                        RoundDeltaDivSize = 100
                    Case Else
                        Throw New ApplicationException("Error rounding axis values")
                End Select

            Case ODADisplay.eSnapMode.FortyPerDecade
                Select Case RoundDeltaDivSize
                    Case Is <= 15
                        RoundDeltaDivSize = 15
                    Case Is <= 20
                        RoundDeltaDivSize = 20
                    Case Is <= 25
                        RoundDeltaDivSize = 25
                    Case Is <= 30
                        RoundDeltaDivSize = 30
                    Case Is <= 35
                        RoundDeltaDivSize = 35
                    Case Is <= 40
                        RoundDeltaDivSize = 40
                    Case Is <= 45
                        RoundDeltaDivSize = 45
                    Case Is <= 50
                        RoundDeltaDivSize = 50
                    Case Is <= 55
                        RoundDeltaDivSize = 55
                    Case Is <= 60
                        RoundDeltaDivSize = 60
                    Case Is <= 65
                        RoundDeltaDivSize = 65
                    Case Is <= 70
                        RoundDeltaDivSize = 70
                    Case Is <= 75
                        RoundDeltaDivSize = 75
                    Case Is <= 80
                        RoundDeltaDivSize = 80
                    Case Is <= 85
                        RoundDeltaDivSize = 85
                    Case Is <= 90
                        RoundDeltaDivSize = 90
                    Case Is <= 95
                        RoundDeltaDivSize = 95
                    Case Is <= 100
                        RoundDeltaDivSize = 100
                    Case Else
                        Throw New ApplicationException("Error rounding axis values")
                End Select

        End Select

        'Round centerline point in divisions to nearest integer number of divisions
        RoundDeltaDivSize = RoundDeltaDivSize * Math.Pow(10, RoughPower)

        ' Both the ceiling and floor half-division multiples of the data center are computed, and
        ' the nearer one is kept. On a tie the floor wins.
        Dim CenterLinePoint As Double = (DirtyMaxValue - DirtyMinValue) / 2 + DirtyMinValue
        Dim CenterLineMultiple As Double

        CenterLineMultiple = Math.Ceiling(CenterLinePoint / (RoundDeltaDivSize / 2)) * RoundDeltaDivSize / 2

        Dim CenterLineMultipleFloor As Double = Math.Floor(CenterLinePoint / (RoundDeltaDivSize / 2)) * RoundDeltaDivSize / 2

        Dim CenterLinePrevious As Double
        If Math.Abs(CenterLineMultiple - CenterLinePoint) < Math.Abs(CenterLineMultipleFloor - CenterLinePoint) Then
            CenterLinePrevious = CenterLineMultiple
        Else
            CenterLinePrevious = CenterLineMultipleFloor
        End If

        ' Half the divisions go on each side of the chosen center, so the final span is divs times
        ' the rounded division size.
        FinalTop = CenterLinePrevious + (divs / 2) * RoundDeltaDivSize
        FinalBottom = CenterLinePrevious - (divs / 2) * RoundDeltaDivSize

        CleanRange125.MaxValue = FinalTop
        CleanRange125.MinValue = FinalBottom

    End Function

    ''' <summary>
    ''' Rounds to digits set by a tenth of the span without changing the span's division count. Tall
    ''' layout returns the input as is. Example: 0.123..0.987 gives division 0.0864, -Log10 gives
    ''' 1.06, converted to 1 place, so 0.1..1.0. Example: 123..987 gives division 86.4, Log10 1.94
    ''' converts to 2, so 100..1000.
    ''' </summary>
    Private Function CleanRange(ByVal MinValue As Double, ByVal MaxValue As Double) As AxisEndPoints
        'roundRange takes ParaDesiresMinValue and ParaMaxValue and max # of divisions and gives an end point set
        'that is round to the nearest 1, 2, 5 * power of 10 to make a nice display scale
        Dim Span As Double

        If ODADisp.GraphLayout = eLayoutMode.eTall Then
            CleanRange.MinValue = MinValue
            CleanRange.MaxValue = MaxValue
            Exit Function
        End If


        Span = MaxValue - MinValue  ' needed for both cases

        Dim ParaDeltaDivSize As Double = Span / 10

        ' A zero span would make Log10 return infinity, so the division size becomes 1 instead.
        If ParaDeltaDivSize = 0 Then
            ParaDeltaDivSize = 1
        End If


        Dim ParaSigFigs As Integer

        If ParaDeltaDivSize <= 1 Then
            '      /* number of digits of range, NOT signif figs */
            ParaSigFigs = -Math.Log10(ParaDeltaDivSize)
            CleanRange.MinValue = Math.Round(MinValue, ParaSigFigs)
            CleanRange.MaxValue = Math.Round(MaxValue, ParaSigFigs)
        Else
            Dim ParaSigFigsCeil As Integer = Math.Log10(ParaDeltaDivSize)
            MinValue = Math.Round(MinValue / Math.Pow(10, ParaSigFigsCeil)) * Math.Pow(10, ParaSigFigsCeil)

            MaxValue = Math.Round(MaxValue / Math.Pow(10, ParaSigFigsCeil)) * Math.Pow(10, ParaSigFigsCeil)

            CleanRange.MinValue = MinValue
            CleanRange.MaxValue = MaxValue
        End If

    End Function

    ''' <summary>
    ''' Chooses a label format from the span, more decimals for narrower spans, and a label width
    ''' from the decimal count plus the longer rounded endpoint text. With snapping off, width 0 is
    ''' passed. Example: -85..15, span 100, format "#0", width 1 + Length("-85") = 4, the minus sign
    ''' counted. Marker text is repositioned afterwards because label changes can shift the plot.
    ''' </summary>
    Private Sub CleanAxisLabelFormat(ByVal EndPoints As AxisEndPoints, ByVal theAxis As eAxisType)
        'Given a set of AxisEndPoints for a given axis
        ' set the format for that given axis 
        Dim theAxisInt As Integer = theAxis

        Dim SnapEnabled As Boolean
        Select Case theAxis
            Case eAxisType.LeftYAxis, eAxisType.RightYAxis

                If ODADisp.AxisSnapVertical = ODADisplay.eSnapMode.NoSnap Then
                    SnapEnabled = False
                Else
                    SnapEnabled = True
                End If

            Case eAxisType.XAxis
                If ODADisp.AxisSnapHorizontal = ODADisplay.eSnapMode.NoSnap Then
                    SnapEnabled = False
                Else
                    SnapEnabled = True
                End If
        End Select


        Dim theLabelFormat As String
        Dim theNumDecimalPlaces As Integer
        Dim theNumRightOfDecimal As Integer
        Dim theNumLeftOfDecimal As Integer

        Dim Span As Double = EndPoints.Range
        If (Span < 0.001) Then
            theLabelFormat = "#0.00000"
            theNumDecimalPlaces = 6
        ElseIf (Span < 0.01) Then
            theLabelFormat = "#0.0000"
            theNumDecimalPlaces = 5
        ElseIf (Span < MIN_SPAN) Then
            theLabelFormat = "#0.000"
            theNumDecimalPlaces = 4
        ElseIf Span < 1 Then
            theLabelFormat = "#0.00"
            theNumDecimalPlaces = 3
        ElseIf Span < 50 Then
            theLabelFormat = "#0.0"
            theNumDecimalPlaces = 2
        Else
            theLabelFormat = "#0"
            theNumDecimalPlaces = 1
        End If

        ' Despite the names, these are the digit counts of the rounded minimum and maximum, not
        ' the two sides of one number.
        theNumLeftOfDecimal = Math.Round(EndPoints.MinValue).ToString.Length
        theNumRightOfDecimal = Math.Round(EndPoints.MaxValue).ToString.Length

        theNumDecimalPlaces += (Math.Max(theNumLeftOfDecimal, theNumRightOfDecimal))

        If SnapEnabled = False Then
            Me.MyUIGraph.SetAxisLabelWidths(theAxis, 0)
        Else
            Me.MyUIGraph.SetAxisLabelWidths(theAxis, theNumDecimalPlaces)
        End If

        Me.MyUIGraph.SetAxisLabelFormatString(theAxis, theLabelFormat)
        Me.MyUIGraph.PlaceMarkerTextAnnotations()

    End Sub

    ''' <summary>
    ''' Rounds the current scale of one axis without reading data. Y goes from reference level and
    ''' scale, to endpoints, to CleanRange125, and back to scale and level on the trace. X snaps the
    ''' stored start and stop and reassigns them through the properties so the graph control
    ''' redraws.
    ''' </summary>
    Public Sub SnapScales(ByVal theAxis As eAxisType)
        'Reads in current axis pts & formats it to nice values
        Dim MinMaxPts As AxisEndPoints
        Dim MinValue As Double
        Dim MaxValue As Double

        Select Case theAxis
            Case eAxisType.LeftYAxis

                MinMaxPts = RefLevelToMinMax(Me(0).ReferenceLevel, Me(0).UnitsPerDivision)
                MinValue = MinMaxPts.MinValue
                MaxValue = MinMaxPts.MaxValue

                MinMaxPts = CleanRange125(MinValue, MaxValue, eAxisType.LeftYAxis)

                CleanAxisLabelFormat(MinMaxPts, eAxisType.LeftYAxis)

                Me(0).UnitsPerDivision = MinMaxToUnitsPerDiv(MinMaxPts.MinValue, MinMaxPts.MaxValue)
                Me(0).ReferenceLevel = MinMaxToRefLev(MinMaxPts.MinValue, MinMaxPts.MaxValue)

            Case eAxisType.RightYAxis
                MinMaxPts = RefLevelToMinMax(Me(1).ReferenceLevel, Me(1).UnitsPerDivision)
                MinValue = MinMaxPts.MinValue
                MaxValue = MinMaxPts.MaxValue

                MinMaxPts = CleanRange125(MinValue, MaxValue, eAxisType.RightYAxis)
                CleanAxisLabelFormat(MinMaxPts, eAxisType.RightYAxis)

                Me(1).UnitsPerDivision = MinMaxToUnitsPerDiv(MinMaxPts.MinValue, MinMaxPts.MaxValue)
                Me(1).ReferenceLevel = MinMaxToRefLev(MinMaxPts.MinValue, MinMaxPts.MaxValue)

            Case eAxisType.XAxis
                MinMaxPts = CleanRange125(m_XStart, m_XStop, eAxisType.XAxis)

                ' Enforces a minimum X span of 0.0004 after snapping by moving only the top
                ' endpoint.
                If MinMaxPts.Range < 0.0004 Then
                    MinMaxPts.MaxValue = MinMaxPts.MinValue + 0.0004
                End If

                CleanAxisLabelFormat(MinMaxPts, eAxisType.XAxis)
                'Update Master Data Ob
                Me.XStart = MinMaxPts.MinValue
                Me.XStop = MinMaxPts.MaxValue

        End Select
    End Sub

    ''' <summary>
    ''' Moves an endpoint onto the measured start or stop when it lies within a twentieth of the
    ''' span. For example, 1500..1600 has a tolerance of 5, so a measured start of 1503 replaces
    ''' 1500. Any failure is rethrown as an ApplicationException carrying the original text.
    ''' </summary>
    Private Function SnapXToResultEndpoint(ByVal EndPoints As AxisEndPoints) As AxisEndPoints
        Try
            Dim Span As Double = EndPoints.Range
            Dim Results As AxisEndPoints
            If Math.Abs(EndPoints.MinValue - CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStart) < (Span / 20) Then
                Results.MinValue = CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStart
            Else
                Results.MinValue = EndPoints.MinValue
            End If

            If Math.Abs(EndPoints.MaxValue - CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStop) < (Span / 20) Then
                Results.MaxValue = CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStop
            Else
                Results.MaxValue = EndPoints.MaxValue
            End If
            Return Results
        Catch ex As Exception
            Throw New ApplicationException("ODAGraph.SnapXToResultEndpoint: Error - " & ex.ToString)
        End Try
    End Function

#End Region

#Region "Public methods for converting units back & forth"
    ''' <summary>
    ''' Pulls the three axis ranges back from the control after a zoom or pan. X is written to the
    ''' fields directly, so nothing is pushed back to the control, and each Y range is converted to
    ''' a level and scale for its trace. Any failure is logged, or written to the console if logging
    ''' fails.
    ''' </summary>
    Public Sub GetNewValuesFromUcGraph() ' Is used to update background variables to match the UNI Control
        Try

            Dim EndPoints As AxisEndPoints = MyUIGraph.GetAxisRange(eAxisType.XAxis)
            m_XStart = EndPoints.MinValue
            m_XStop = EndPoints.MaxValue
            System.Console.WriteLine("Before xMin,Max: {0,15:G} , {1,15:G}", EndPoints.MinValue, EndPoints.MaxValue)

            EndPoints = MyUIGraph.GetAxisRange(eAxisType.LeftYAxis)
            Dim RefLev As Double = MinMaxToRefLev(EndPoints.MinValue, EndPoints.MaxValue)
            Dim UnitsPerDiv As Double = MinMaxToUnitsPerDiv(EndPoints.MinValue, EndPoints.MaxValue)
            Me(0).UpdateYAxisSilently(RefLev, UnitsPerDiv)

            EndPoints = MyUIGraph.GetAxisRange(eAxisType.RightYAxis)
            RefLev = MinMaxToRefLev(EndPoints.MinValue, EndPoints.MaxValue)
            UnitsPerDiv = MinMaxToUnitsPerDiv(EndPoints.MinValue, EndPoints.MaxValue)
            Me(1).UpdateYAxisSilently(RefLev, UnitsPerDiv)
        Catch ex As Exception
            Try
                InstServer.LogStatus("ODA Graph Error getting axis endpoints after zoom/pan operation: " & ex.ToString, EventLogEntryType.Error)
            Catch
                Console.WriteLine("ODA Graph Error getting axis endpoints after zoom/pan operation: " & ex.ToString)
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' The sender is matched by reference to trace 0, and anything else is treated as trace B. Any
    ''' failure becomes a generic ApplicationException, and the original exception is dropped.
    ''' </summary>
    Public Sub TracePropertiesChanged(ByVal sender As Object) Handles m_TraceB.TracePropertiesChanged, m_TraceA.TracePropertiesChanged
        Try
            If Object.ReferenceEquals(Me(0), sender) Then
                MyUIGraph.UpdateTraceLabels(Me(0).Label, eTraceLetter.TraceA)
            Else
                MyUIGraph.UpdateTraceLabels(Me(1).Label, eTraceLetter.TraceB)
            End If
        Catch
            Throw New ApplicationException("Couldn't update trace label on graph")
        End Try

    End Sub

    ''' <summary>
    ''' Redraws only the Y axis of the trace that raised the event, using the same reference match
    ''' as TracePropertiesChanged.
    ''' </summary>
    Private Sub TraceRegionChanged(ByVal sender As Object) Handles m_TraceB.TraceRegionChanged, m_TraceA.TraceRegionChanged
        If Object.ReferenceEquals(Me(0), sender) Then
            DisplayUpdateY(eTraceLetter.TraceA)
        Else
            DisplayUpdateY(eTraceLetter.TraceB)
        End If
    End Sub

    ''' <summary>
    ''' Reference level sits ReferenceLevelPosition divisions above the minimum of a ten-division
    ''' axis. For -60..-10 at position 8: -60 + 5*8 = -20.
    ''' </summary>
    Private Function MinMaxToRefLev(ByVal yMin As Double, ByVal yMax As Double) As Double
        Return yMin + (((yMax - yMin) / 10) * ReferenceLevelPosition)
    End Function

    Private Function MinMaxToUnitsPerDiv(ByVal yMin As Double, ByVal yMax As Double) As Double
        Return (yMax - yMin) / 10
    End Function

    ''' <summary>
    ''' The inverse of the two conversions above. Level -20, 5 per division, position 8 gives min
    ''' -20 - 40 = -60 and max -20 + 5*2 = -10.
    ''' </summary>
    Private Function RefLevelToMinMax(ByVal RefLevel As Double, ByVal UnitsPerDiv As Double) As AxisEndPoints
        Dim EndPoints As AxisEndPoints
        Dim minval As Double = RefLevel - (UnitsPerDiv * ReferenceLevelPosition)
        Dim maxval As Double = RefLevel + (UnitsPerDiv * (10 - ReferenceLevelPosition))
        EndPoints.MinValue = minval
        EndPoints.MaxValue = maxval
        Return EndPoints
    End Function
#End Region

#Region " Markers "
    ''' <summary>
    ''' Markers are prepared on both traces, then the handlers pointing back at this graph are
    ''' detached. RecoverFromSerialize must follow, or label and axis updates stop tracking trace
    ''' changes.
    ''' </summary>
    Public Sub PrepareForSerialize()
        Me(0).MarkersSerializationPrepare()
        Me(1).MarkersSerializationPrepare()
        RemoveHandler Me.m_TraceA.TracePropertiesChanged, AddressOf Me.TracePropertiesChanged
        RemoveHandler Me.m_TraceB.TracePropertiesChanged, AddressOf Me.TracePropertiesChanged

        RemoveHandler Me.m_TraceA.TraceRegionChanged, AddressOf Me.TraceRegionChanged
        RemoveHandler Me.m_TraceB.TraceRegionChanged, AddressOf Me.TraceRegionChanged

    End Sub

    ''' <summary>
    ''' Reattaches the same four handlers removed by PrepareForSerialize, and must not be called
    ''' twice in a row or each event would be handled twice.
    ''' </summary>
    Public Sub RecoverFromSerialize()
        ' Recover these objects' event handlers
        AddHandler Me.m_TraceA.TracePropertiesChanged, AddressOf Me.TracePropertiesChanged
        AddHandler Me.m_TraceB.TracePropertiesChanged, AddressOf Me.TracePropertiesChanged

        AddHandler Me.m_TraceA.TraceRegionChanged, AddressOf Me.TraceRegionChanged
        AddHandler Me.m_TraceB.TraceRegionChanged, AddressOf Me.TraceRegionChanged
    End Sub

    ''' <summary>
    ''' The plot refresh and the dependent-trace update have separate catch blocks, so a failed
    ''' redraw still lets dependent traces update. They are updated only when the refreshed trace's
    ''' measurement type is eDEGR, and any letter other than TraceA is treated as trace B.
    ''' </summary>
    Public Sub RefreshGraph(ByVal TraceLetter As eTraceLetter, ByVal PreserveActual As Boolean, Optional ByVal HideAnalysisTraces As Boolean = False)
        Try
            MyUIGraph.RefreshPlot(TraceLetter, PreserveActual, HideAnalysisTraces)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Failed to update plots: " + ucODAGraph.ConvertTraceIndexToTextDescription(GraphNumber, TraceLetter), ex.ToString, True, True)
        End Try
        Try
            '*** Update all related DEGR / DEGRVSF Traces ***
            If TraceLetter = eTraceLetter.TraceA Then
                If Me(0).MeasurementType = eMeasurementType.eDEGR Then ODADisp.UpdateDependentCDTraces(GraphNumber, TraceLetter)
            Else
                If Me(1).MeasurementType = eMeasurementType.eDEGR Then ODADisp.UpdateDependentCDTraces(GraphNumber, TraceLetter)
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Failed to update dependent CD plots calculated from analysis trace of " + ucODAGraph.ConvertTraceIndexToTextDescription(GraphNumber, TraceLetter), ex.ToString, True, True)
        End Try

    End Sub
    ''' <summary>
    ''' With RefreshImages the marker annotations are rebuilt first. Either way they are then synced
    ''' to the current markers.
    ''' </summary>
    Public Sub UpdateMarkers(Optional ByVal RefreshImages As Boolean = False)
        If RefreshImages Then MyUIGraph.InitMarkerAnnotations()
        MyUIGraph.SyncAnnotationsWithMarkers(False)

    End Sub
    Public Function GetMarkerPointIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        Return MyUIGraph.GetMarkerPointIndex(TraceLetter, MarkerName)
    End Function
#End Region

    ''' <summary>
    ''' X is set through the properties to the measurement's valid limits, then both traces load
    ''' their default analysis parameters. The first failure logs and skips the remaining steps.
    ''' </summary>
    Public Sub SetDefaults()
        Try
            XStart = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMin
            XStop = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMax
            Me(0).GetDefaultAnalysisParameters()
            Me(1).GetDefaultAnalysisParameters()
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Failed to create default GUI state.", ex.ToString, False, True)
        End Try
    End Sub

    Public Sub ReloadAll()
        ' Re-assigning this property forces the UI graph object to redraw itself
        XStart = m_XStart
        XStop = m_XStop
        ' Both traces reload after X is redrawn. The markers are then rebuilt with fresh images so
        ' they match the reloaded data.
        Me(0).ReloadAll()
        Me(1).ReloadAll()
        UpdateMarkers(True)
    End Sub

End Class
