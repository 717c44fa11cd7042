Imports AxCWUIControlsLib
Imports CWUIControlsLib
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

<Serializable()> _
Public Class ucODAGraph

    '**************************************************
    ' Two labels at the top of each graph
    '**************************************************

    Dim lblTrace1 As New Label
    ''' <summary>
    ''' Both labels are created here but added and wired in InitTraceLabels. TraceLabel_ClickEvent
    ''' tells them apart by the last character of their names.
    ''' </summary>
    Dim lblTrace2 As New Label


    ' Added for new colormodel implementation
#Region "Color Pallette"
    ' Active Background colro
    Private clrBackGroundActive As Color = Color.FromKnownColor(KnownColor.Window)
    ' In active background color
    Private clrBackGroundInActive As Color = Color.FromKnownColor(KnownColor.Control)
    ' Axis Labels
    Private clrActiveAxisLabel As Color = Color.Black
    ''' <summary>
    ''' This grey is used for the axis labels of a graph with no selected trace. The lighter grey
    ''' below marks the unselected trace's axis on a selected graph.
    ''' </summary>
    Private clrInActiveAxisLabel As Color = Color.FromArgb(100, 100, 100)
    Private clrInActiveAxisLabelActiveGraph As Color = Color.FromArgb(120, 120, 120)
    ' Colors of the actual traces
    Private clrCDActive As Color = Color.FromArgb(255, 50, 50)
    Private clrILActive As Color = Color.FromArgb(0, 255, 0)
    Private clrGDActive As Color = Color.FromArgb(0, 255, 255)
    Private clrPDLActive As Color = Color.FromArgb(242, 32, 176)
    Private clrPMDActive As Color = Color.FromArgb(255, 255, 0)
    ' Colors of the inactive traces
    Private clrCD As Color = Color.FromArgb(210, 0, 0)
    Private clrIL As Color = Color.FromArgb(0, 180, 0)
    Private clrGD As Color = Color.FromArgb(0, 180, 180)
    Private clrPDL As Color = Color.FromArgb(180, 32, 126)
    Private clrPMD As Color = Color.FromArgb(180, 180, 0)
    ' Colors of the limit lines
    Private clrLimitLines As Color = Color.FromArgb(30, 30, 30)
    ' Color of the limit lines filled region
    Private clrLimitLineRegion As Color = Color.FromArgb(80, 80, 80)
    ' Color of the actual lines on the graph when it is eclipsed by smooth or lmit lines
    Private clrActualDimmed As Color = Color.Gray
    ' Color of the major/minor grid.
    Private clrMajorGrid As Color = Color.FromArgb(255, 65, 65, 65)
    ' Color of the trace color rectangle
    Private clrReferenceLine As Color = Color.Red
#End Region

#Region "Constants"
    ''' <summary>
    ''' This is the header band height; the graph control starts one pixel below it.
    ''' </summary>
    Private LabelHeight As Integer = 25
    Private BorderWidth As Integer = 1
    ''' <summary>
    ''' This width is reserved on each side of the graph, so Resize subtracts it twice from the
    ''' control width.
    ''' </summary>
    Private ColorBarWidth As Integer = 7
#End Region

    ' Y axis range of the unselected trace, saved while the user drags the selected trace
    Private UnselectedTraceYMin As Double
    ''' <summary>
    ''' These are written on mouse down and read back on mouse up, and they hold the range of the
    ''' unselected trace's Y axis.
    ''' </summary>
    Private UnselectedTraceYMax As Double

#Region "Mouse Pointer Images"
    Private m_CurZoomXY As Windows.Forms.Cursor
    Private m_CurZoomX As Windows.Forms.Cursor
    Private m_CurZoomY As Windows.Forms.Cursor
    Private m_CurPan As Windows.Forms.Cursor
    Private m_CurMarker As Windows.Forms.Cursor
    Private GraphCursor As Windows.Forms.Cursor

#End Region


#Region "UcODAGraph Events"

    'Raised When a trace is selected on a graph.
    Public Event SelectionChanged(ByVal Sender As ucODAGraph, ByVal ActiveTrace As Trace)
    'Raised When the mouse is moved over the graph
    Public Event MouseMovedOnGraph(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

#End Region


#Region "All About Traces"
    ' Traces on ODA are not actually graph pens - each 'trace' is made up of upto 3 ODATraces, Actual, Smooth and
    ' Curvefit.  To simplify the plotting functionality for a single trace, this ENUM can be used to pass a single
    ' trace back and forth from objects relating to the UCODAgraph.
    Public Enum Trace
        ''' <summary>
        ''' None marks a graph with no selected trace, which paints as inactive.
        ''' </summary>
        None
        TraceA
        TraceB
    End Enum

    Public Enum TraceType
        All
        Actual
        Smooth
        CurveFit
        ReferenceLine
    End Enum

#End Region

#Region "Axis Info"
    ' Graphs Have 3 axis - 2 Y Axis and one X Axis.
    Public Enum YAxis
        Primary = 1
        Secondary = 2
    End Enum

    Public Enum eAxis
        X = 0
        Y1 = 1
        Y2 = 2
        All = 3
    End Enum

    Public Enum eLimitType
        LowerLimit = 0
        UpperLimit = 1
    End Enum
#End Region

#Region "Drag Modes"
    ' The ways the user can move the data on the graph with the mouse
    Public Enum enumDragMode
        Pan = 0
        ZoomX = 1
        ZoomY = 2
        ZoomXY = 3
        SelectTrace = 4
    End Enum
#End Region


    '****************************************************************
    '*                    PROPERTIES
    '****************************************************************
#Region "Properties"

    '_TRACE_DIRT_DETECT
    Private m_CurrentTrace As Trace
    ''' <summary>
    ''' Get/Set the Trace to be verified as currently being selected for display
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CurrentTrace() As Trace
        Get
            Return m_CurrentTrace
        End Get
        Set(ByVal Value As Trace)
            ' Setting this recolours the plots and axis labels at once. Invalidate repaints the
            ' header and background, which also depend on it.
            m_CurrentTrace = Value
            ColorizeCurrentTrace()

            Me.Invalidate()
        End Set
    End Property

    '_TRACE_SELECTION
    ''' <summary>
    ''' Syncs the color of the axis label with the selected trace
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ColorizeCurrentTrace()
        'NOTE:
        ' If Trace A is defined as Actual (ODATrace.TraceMode=actual) the LineColor for Plot 4 is the current Actual trace.
        ' If Trace A is defined with a Smooth or CurveFit, Plot 5 displays the current actual trace. (plot 4 is hidden-you do not
        ' want to plot the noisey actual data if a smooth or curvefit is active

        Select Case ODADisp(GraphNumber)(0).TraceMode
            Case ODATrace.eTraceMode.Actual
                If m_CurrentTrace = Trace.TraceA Then
                    AxCWGraph1.Plots.Item(4).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA, True)))
                Else
                    AxCWGraph1.Plots.Item(4).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA)))
                End If

            Case ODATrace.eTraceMode.ActualCurveFit, ODATrace.eTraceMode.ActualSmooth
                If m_CurrentTrace = Trace.TraceA Then
                    AxCWGraph1.Plots.Item(5).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA, True)))
                Else
                    AxCWGraph1.Plots.Item(5).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA)))
                End If

            ' Any other mode colours plot 5, as the analysis modes do.
            Case Else
                If m_CurrentTrace = Trace.TraceA Then
                    AxCWGraph1.Plots.Item(5).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA, True)))
                Else
                    AxCWGraph1.Plots.Item(5).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceA)))
                End If

        End Select

        ' If Trace B is defined as Actual (ODATrace.TraceMode=actual) the LineColor for Plot 8 is  the current Actual trace.
        ' If Trace B is defined with a Smooth or CurveFit, Plot 9 displays the current actual trace. (plot 8 is hidden-you do not
        ' want to plot the noisey actual data if a smooth or curvefit is active

        Select Case ODADisp(GraphNumber)(1).TraceMode
            Case ODATrace.eTraceMode.Actual
                If m_CurrentTrace = Trace.TraceB Then
                    AxCWGraph1.Plots.Item(8).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB, True)))
                Else
                    AxCWGraph1.Plots.Item(8).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB)))
                End If

            Case ODATrace.eTraceMode.ActualCurveFit, ODATrace.eTraceMode.ActualSmooth
                If m_CurrentTrace = Trace.TraceB Then
                    AxCWGraph1.Plots.Item(9).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB, True)))
                Else
                    AxCWGraph1.Plots.Item(9).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB)))
                End If

            Case Else
                If m_CurrentTrace = Trace.TraceB Then
                    AxCWGraph1.Plots.Item(9).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB, True)))
                Else
                    AxCWGraph1.Plots.Item(9).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(GetTraceColor(eTraceLetter.TraceB)))
                End If

        End Select

        ' When the current trace is tracea, the left same as the current trace, the right one is grayed out
        ' When the current trace is traceb, the right same as the current trace, the left one is grayed out
        ' whean the current trace is none, both the left and the right one are grayed out
        If m_CurrentTrace = Trace.TraceA Then
            ' Axis 1 (X) is active whenever a trace is selected; axis 2 follows trace A and axis 3
            ' follows trace B.
            AxCWGraph1.Axes.Item(1).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrActiveAxisLabel))
            AxCWGraph1.Axes.Item(2).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrActiveAxisLabel))
            AxCWGraph1.Axes.Item(3).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabelActiveGraph))
        Else
            If m_CurrentTrace = Trace.TraceB Then
                AxCWGraph1.Axes.Item(1).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrActiveAxisLabel))
                AxCWGraph1.Axes.Item(2).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabelActiveGraph))
                AxCWGraph1.Axes.Item(3).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrActiveAxisLabel))
            Else
                AxCWGraph1.Axes.Item(1).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabel))
                AxCWGraph1.Axes.Item(2).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabel))
                AxCWGraph1.Axes.Item(3).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabel))
            End If
        End If
    End Sub

    Private m_GraphNumber As Integer
    ''' <summary>
    ''' Determine which of the four graphs is represented.  This 0-3 integer is used in conjunction with other variables to
    ''' determine what traces are to be plotted, what colors to use, etc.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property GraphNumber() As Integer
        Get
            Return m_GraphNumber
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0–3 are ignored and the previous number is kept. ODADisp is indexed
            ' by this value throughout.
            If value <= 3 And value >= 0 Then
                m_GraphNumber = value
            End If
        End Set
    End Property


    Private m_DragMode As enumDragMode = enumDragMode.SelectTrace

    ''' <summary>
    ''' Get/Set the mouse drag mode used to move the data on the graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DragMode() As enumDragMode
        Set(ByVal value As enumDragMode)
            ' TrackMode is what the graph acts on, and modes not listed turn tracking off.
            m_DragMode = value
            Select Case m_DragMode
                Case enumDragMode.SelectTrace
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackSelectPlot
                Case enumDragMode.ZoomXY
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackZoomPlotArea
                Case enumDragMode.ZoomX
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackZoomX
                Case enumDragMode.ZoomY
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackZoomY
                Case enumDragMode.Pan
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackHandDrag
                Case Else
                    AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackNone
            End Select
            ' The pointer icon is chosen from the toolbar state, not from this property.
            UpdateMousePointerIcon()
        End Set
        Get
            Return m_DragMode
        End Get
    End Property

    Private m_XStart As Double
    Public Property XStart() As Double
        Get
            Return m_XStart
        End Get
        Set(ByVal value As Double)
            ' The axis takes the new minimum only if it stays below the current maximum, but the
            ' stored value always changes, so XStart can disagree with the axis. When moving the
            ' range to the right, set XStop first. Going from 0–10 to 20–30, setting XStart = 20
            ' first is refused (20 ≥ 10), while setting XStop = 30 and then XStart = 20 gives
            ' 20–30.
            If value < AxCWGraph1.Axes.Item(1).Maximum Then
                AxCWGraph1.Axes.Item(1).Minimum = value
            End If
            m_XStart = value
        End Set
    End Property

    Private m_XStop As Double
    Public Property XStop() As Double
        Get
            Return m_XStop
        End Get

        Set(ByVal value As Double)
            ' This mirrors XStart: the axis maximum changes only if it stays above the current
            ' minimum. When moving the range to the left, set XStart first.
            If value > AxCWGraph1.Axes.Item(1).Minimum Then
                AxCWGraph1.Axes.Item(1).Maximum = value
            End If
            m_XStop = value
        End Set
    End Property

    ' Used to exercise window states when ucODAGraph changes dock status.  Window states would otherwise change
    ' when ucODAGraph is not directly visible.
    Private m_TraceAFirstPoint As Boolean = True
    Private m_TraceBFirstPoint As Boolean = True


#End Region

#Region "UcODAGraph Public Methods and Events"
    '****************************************************************
    '*           SETUP FUNCTIONS ON LOAD                            *
    '****************************************************************


    Private Sub ucODAGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' In the designer nothing below runs, and the graph keeps its designer state.
        If Me.DesignMode Then
            Exit Sub
        End If

        InitMousePointerIcons()

        InitTraceLabels()

        ' Order matters: plots bind to axes 2–4 and cursors bind to plots 4 and 8. The final sync
        ' reads both the cursors and the annotations.
        InitCWGraph()
        InitAxes()
        InitPlots()
        InitCursors()
        InitAnnotations()
        SyncAnnotationsWithMarkers()

        Me.Invalidate()

    End Sub

    Private Sub InitTraceLabels()
        '** Set Labels **
        lblTrace1.Name = "lblTrace1"
        lblTrace2.Name = "lblTrace2"
        lblTrace1.TextAlign = ContentAlignment.MiddleLeft
        lblTrace2.TextAlign = ContentAlignment.MiddleRight
        lblTrace1.BorderStyle = BorderStyle.None
        lblTrace2.BorderStyle = BorderStyle.None

        lblTrace1.BackColor = Color.FromKnownColor(KnownColor.Transparent)
        lblTrace2.BackColor = Color.FromKnownColor(KnownColor.Transparent)

        Me.Controls.Add(lblTrace1)
        Me.Controls.Add(lblTrace2)

        AddHandler lblTrace1.Click, AddressOf TraceLabel_ClickEvent
        AddHandler lblTrace2.Click, AddressOf TraceLabel_ClickEvent

    End Sub

    Private Sub InitCWGraph()

        AxCWGraph1.GraphFrameStyle = CWGraphFrameStyles.CWGraphFrameNone
        AxCWGraph1.PlotAreaColor = ColorTranslator.FromHtml("#000000")
        AxCWGraph1.Images(2).Visible = False

    End Sub

    Private Sub InitAxes()
        Dim iAxisIndex As Integer
        ' Start with an empty set of axes.  Then add 2 to get us to a total of 3 default grid axis
        AxCWGraph1.Axes.RemoveAll()


        AxCWGraph1.Axes.Add()
        AxCWGraph1.Axes.Add()

        ' Axis One is the X-AXIS so I am setting the Above to false and the Below to True
        AxCWGraph1.Axes.Item(1).Labels.Above = False
        AxCWGraph1.Axes.Item(1).Labels.Below = True
        AxCWGraph1.Axes.Item(1).Ticks.Above = False
        AxCWGraph1.Axes.Item(1).Ticks.Below = True

        AxCWGraph1.Axes.Item(1).Ticks.MajorGrid = True
        AxCWGraph1.Axes.Item(1).Ticks.MajorGridColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrMajorGrid))
        AxCWGraph1.Axes.Item(1).Ticks.MajorDivisions = 4
        AxCWGraph1.Axes.Item(1).Ticks.MinorDivisions = 2

        'Axis Two is the y axis, which will be used the left and should be visible
        'want to control both the major and minor division.
        AxCWGraph1.Axes.Item(2).Labels.Left = True
        AxCWGraph1.Axes.Item(2).Labels.Right = False

        AxCWGraph1.Axes.Item(2).Ticks.Left = False
        AxCWGraph1.Axes.Item(2).Ticks.Right = False
        AxCWGraph1.Axes.Item(2).Ticks.MajorGrid = True
        AxCWGraph1.Axes.Item(2).Ticks.MajorGridColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrMajorGrid))
        AxCWGraph1.Axes.Item(2).Ticks.MinorGrid = True
        AxCWGraph1.Axes.Item(2).Ticks.MinorGridColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrMajorGrid))
        AxCWGraph1.Axes.Item(2).Ticks.MajorDivisions = 5
        AxCWGraph1.Axes.Item(2).Ticks.MinorDivisions = 2


        ' Axis 3 is the y-axis used for the right hand trace, labeled on the right and without a grid
        AxCWGraph1.Axes.Item(3).Labels.Left = False
        AxCWGraph1.Axes.Item(3).Labels.Right = True

        AxCWGraph1.Axes.Item(3).Ticks.Left = False
        AxCWGraph1.Axes.Item(3).Ticks.Right = False

        AxCWGraph1.Axes.Item(3).Ticks.MajorDivisions = 5
        AxCWGraph1.Axes.Item(3).Ticks.MinorDivisions = 2

        AxCWGraph1.Axes.Item(3).Ticks.MajorGrid = False
        AxCWGraph1.Axes.Item(3).Ticks.MinorGrid = False

        'Axis Four is used for the reference level.  It should be 0-10 divisions, with no labels. The units part starts in the 
        'middle of the screen.
        AxCWGraph1.Axes.Item(4).Labels.Left = False
        AxCWGraph1.Axes.Item(4).Labels.Right = False

        AxCWGraph1.Axes.Item(4).Ticks.Left = False
        AxCWGraph1.Axes.Item(4).Ticks.Right = False

        AxCWGraph1.Axes.Item(4).Ticks.MajorDivisions = 5
        AxCWGraph1.Axes.Item(4).Ticks.MinorDivisions = 2

        AxCWGraph1.Axes.Item(4).Ticks.MajorGrid = False
        AxCWGraph1.Axes.Item(4).Ticks.MinorGrid = False

        AxCWGraph1.Axes.Item(4).Minimum = 0
        AxCWGraph1.Axes.Item(4).Maximum = 10

        ' AutoScale is off on every axis, so ranges change only through this control's setters and
        ' mouse tracking.
        For iAxisIndex = 1 To AxCWGraph1.Axes.Count
            AxCWGraph1.Axes.Item(iAxisIndex).AutoScale = False
        Next

    End Sub

    Private Sub InitPlots()

        ' Start with an empty set of plots.  Then add 9 to get us to a total of 9
        '
        '   PLOT 1            Reference Levels (for both Traces A and B)
        '   PLOT 2            Upper Limit
        '   PLOT 3            Lower Limit    (LImit is always displayed as lines)
        '   PLOT 4            ACTUAL A DATA, uses both the area under and used going left
        '   PLOT 5            ANALYSIS TRACE A Data (Smooth or Curvefit)
        '   PLOT 6            Upper Limit
        '   PLOT 7            Lower Limit                 
        '   PLOT 8            Actual B Data  (right Y axis)   (Axis 3 is the right)
        '   PLOT 9            ANALYSIS TRACE B Data          (Axis 3 is the right) 

        AxCWGraph1.Plots.RemoveAll()

        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()
        AxCWGraph1.Plots.Add()

        ' Actual data goes on plot 4 against the left Y axis (2) for trace A, and on plot 8
        ' against the right axis (3) for trace B.
        AxCWGraph1.Plots.Item(4).YAxis = AxCWGraph1.Axes.Item(2)
        AxCWGraph1.Plots.Item(8).YAxis = AxCWGraph1.Axes.Item(3)

        ' The upper limit area is the line plot with the fill
        ' The lower limit area is the fill with the limit plot log
        ' The lower limit data plot is there just to be a base line.
        AxCWGraph1.Plots.Item(2).BasePlot = AxCWGraph1.Plots.Item(3)
        ' Upper plots 2 and 6 fill down to lower plots 3 and 7, shading the band between them.
        ' Each pair shares its trace's Y axis, so the band is in that trace's units.
        AxCWGraph1.Plots.Item(6).BasePlot = AxCWGraph1.Plots.Item(7)


        'Make primary and secondary limit areas (with fill) and set the colors of
        'Set line and fill colors.  By putting this here, it won't matter if in
        'the future if we want to change the color of one of the traces without
        'regard for the limit line, we just have to change it here.

        AxCWGraph1.Plots.Item(2).FillToBase = True
        AxCWGraph1.Plots.Item(6).FillToBase = True

        AxCWGraph1.Plots.Item(2).FillColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLineRegion))
        AxCWGraph1.Plots.Item(6).FillColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLineRegion))

        ' If you are not specifically putting it on the right axis, set it
        ' to the first Y Axis.  Otherwise you will get an error of the 4th Y Axis
        ' is not available - it only exists if there are 4 traces on the screen.


        'Will change this at display time depending upon what graph we are representing.
        AxCWGraph1.Plots.Item(2).YAxis = AxCWGraph1.Axes.Item(2)    'Bug 1916 (Simulator)
        AxCWGraph1.Plots.Item(6).YAxis = AxCWGraph1.Axes.Item(3)

        AxCWGraph1.Plots.Item(3).YAxis = AxCWGraph1.Axes.Item(2)
        AxCWGraph1.Plots.Item(7).YAxis = AxCWGraph1.Axes.Item(3)

        AxCWGraph1.Plots.Item(2).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLines))
        AxCWGraph1.Plots.Item(6).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLines))
        AxCWGraph1.Plots.Item(3).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLines))
        AxCWGraph1.Plots.Item(7).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrLimitLines))

        ' Reference plot 1 uses axis 4, a fixed 0–10 division scale that is independent of both
        ' traces.
        AxCWGraph1.Plots.Item(1).YAxis = AxCWGraph1.Axes.Item(4)
        AxCWGraph1.Plots.Item(1).LineColor() = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Maroon))
        AxCWGraph1.Plots.Item(1).LineStyle = CWLineStyles.CWLineStyleDashDot
        AxCWGraph1.Plots.Item(1).LineWidth = 1

        ' Can't put this here - for one thing, it may be in now be on the right Y Axis
        ' This should be done at graph display time.


        Dim iPlotIndex As Integer
        For iPlotIndex = 1 To AxCWGraph1.Plots.Count
            ' Plots ignore autoscaling as well, so new data never moves the axes.
            AxCWGraph1.Plots.Item(iPlotIndex).AutoScale = False
        Next

        ' This needs axis 4 and plot 1, so it must follow their creation above.
        PlotReferenceLevel()

    End Sub

    Private Sub InitCursors()
        Me.SuspendLayout()

        AxCWGraph1.Cursors.RemoveAll()
        AxCWGraph1.Cursors.Add()
        AxCWGraph1.Cursors.Add()
        AxCWGraph1.Cursors.Add()
        AxCWGraph1.Cursors.Add()
        AxCWGraph1.Cursors.Add()

        Dim iCursorIndex As Integer
        ' All five cursors start hidden. InitSingleCursor then shows the four marker cursors,
        ' leaving only the progress line hidden.
        For iCursorIndex = 1 To AxCWGraph1.Cursors.Count
            AxCWGraph1.Cursors.Item(iCursorIndex).Visible = False
        Next

        '
        '           CURSOR 1 --> Progress line used to track acquisition. 
        '           CURSOR 2 --> TRACE A Marker 1
        '           CURSOR 3 --> TRACE A MARKER 2
        '           CURSOR 4 --> TRACE B MARKER 1
        '           CURSOR 5 --> TRACE B MARKER 2
        '
        '
        '               ****   THIS IS THE CURSOR ON THE REFERENCE LINES   ****
        '

        ' Make cursor 1 a line/
        AxCWGraph1.Cursors.Item(1).CrosshairStyle = CWCrosshairStyles.CWCrosshairStyleXLine

        ' Set the trackmode back to selection
        AxCWGraph1.TrackMode = CWGraphTrackModes.CWGraphTrackSelectPlot

        ' Trace A markers attach to plot 4 and trace B markers to plot 8.
        ' AttachMarkersToAnalysisTrace can move them to plots 5 and 9.
        InitSingleCursor(2, 4) ' TRACE A cursor A
        InitSingleCursor(3, 4) ' TRACE A cursor B,
        InitSingleCursor(4, 8) ' TRACE B cursor A
        InitSingleCursor(5, 8) ' TRACE B cursor B


        Me.ResumeLayout()
    End Sub

    Private Sub InitSingleCursor(ByVal CWCursorIndex As Integer, ByVal CWPlotIndex As Integer)

        With AxCWGraph1.Cursors.Item(CWCursorIndex)
            .PointStyle = CWPointStyles.CWPointStyleSquare
            .Enabled = True
            .CrosshairStyle = CWCrosshairStyles.CWCrosshairStyleNone
            ' Snapping keeps PointIndex on a data point, which the marker captions use to look up
            ' values.
            .SnapMode = CWCursorSnapModes.CWCursorSnapToPoint
            .Visible = True
            .Plot = AxCWGraph1.Plots.Item(CWPlotIndex)

        End With

    End Sub

    Private Sub InitAnnotations()
        AxCWGraph1.Annotations.RemoveAll()
        ' Two per trace, markers 1 and 2 
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()

        ' Two per trace, arrow and Text
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()

        ' 1 For the Delta X between traces, and Delta Y Between traces
        AxCWGraph1.Annotations.Add()
        AxCWGraph1.Annotations.Add()


        ' Images and captions must be set before placing, which lays out captions 5–10.
        InitMarkerAnnotations()
        PlaceMarkerTextAnnotations()


    End Sub

#Region "Init Maker Methods"

    Public Sub InitMarkerAnnotations()

        InitMarkerImageAnnotation(1)
        InitMarkerImageAnnotation(2)
        InitMarkerImageAnnotation(3)
        InitMarkerImageAnnotation(4)

        AxCWGraph1.Annotations.Item(5).Caption.Text = ""
        AxCWGraph1.Annotations.Item(6).Caption.Text = ""
        AxCWGraph1.Annotations.Item(7).Caption.Text = ""
        AxCWGraph1.Annotations.Item(8).Caption.Text = ""
        AxCWGraph1.Annotations.Item(9).Caption.Text = ""
        AxCWGraph1.Annotations.Item(10).Caption.Text = ""


        ' The delta captions 9 and 10 are grey to set them apart from the marker readouts.
        AxCWGraph1.Annotations.Item(9).Caption.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Silver))
        AxCWGraph1.Annotations.Item(10).Caption.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Silver))

    End Sub

    Public Sub PlaceMarkerTextAnnotations()

        Dim iWidth As Integer
        ' Calculate the width needed for graph coordinate display, including the units label.

        If AxCWGraph1.Axes.Count >= 3 Then
            iWidth = FindMaxStringLengthOfAxisLabels(2) + FindMaxStringLengthOfAxisLabels(3)
        Else
            iWidth = 10
        End If

        ' The right column sits 60 pixels plus 5 per character of both Y labels in from the plot's
        ' right edge. A width of 400 with two 5-character labels gives 400 - 60 - 50 = 290.
        Dim iAnnotationRightEdge As Integer = AxCWGraph1.Width - 60 - (iWidth * 5)

        PlaceMarkerTextAnnotations(5, iAnnotationRightEdge)
        PlaceMarkerTextAnnotations(6, iAnnotationRightEdge)
        PlaceMarkerTextAnnotations(7, iAnnotationRightEdge)
        PlaceMarkerTextAnnotations(8, iAnnotationRightEdge)
        PlaceMarkerTextAnnotations(9, iAnnotationRightEdge)
        PlaceMarkerTextAnnotations(10, iAnnotationRightEdge)

    End Sub

    Private Sub PlaceMarkerTextAnnotations(ByVal iAnnotationIndex As Integer, ByVal RightSideOfPlotArea As Integer)
        ' Trace A Markers 1 and 2
        With AxCWGraph1.Annotations.Item(iAnnotationIndex)

            ' These are pixel coordinates. The left column is at x 5 and the right column is
            ' right-aligned at the given edge, with rows at y 8, 20 and 32 for marker 1, marker 2
            ' and the delta.
            Select Case iAnnotationIndex
                Case 5
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.SetCoordinates(5, 8)
                Case 6
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.SetCoordinates(5, 20)
                Case 9
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.SetCoordinates(5, 32)


                Case 7
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.Alignment = CWAlignments.CWAlignRightWrap
                    .Caption.SetCoordinates(RightSideOfPlotArea, 8)

                Case 8
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.Alignment = CWAlignments.CWAlignRightWrap
                    .Caption.SetCoordinates(RightSideOfPlotArea, 20)

                Case 10
                    .CoordinateType = CWCoordinateTypes.CWCoordMinPixels
                    .Shape.Type = CWShapeTypes.CWShapeRectangle
                    .Caption.Alignment = CWAlignments.CWAlignRightWrap
                    .Caption.SetCoordinates(RightSideOfPlotArea, 32)


            End Select


            .Arrow.Visible = False

            .Caption.Font.Name = "Arial"
            .Caption.Font.Size = 8
        End With
    End Sub

    '_MARKER_FORMAT_MARKERS
    ''' <summary>
    ''' Finds the width (in characters) used to display the coordinates of a marker located on the graticule.
    ''' Used to align the coordinate readout in the upper right hand corner.
    ''' </summary>
    ''' <remarks>This function only places work in searching for the axis range in uncommon situations.  The common case would be for
    ''' SyncAnnotationWithMarkers to have already placed the appropriate FormatString on the axis.  If this does not work
    ''' the long way makes an effort to figure out how long the axis label will be.
    ''' <para>If no axis format string is set, it will default to five chars.</para>
    ''' <para>This is dependant on the SyncAnnotation function being run to make sure that the annotations have the properly
    ''' formatted numbers in them - it uses the formatstring  from the y axis</para>
    ''' </remarks>
    Private Function FindMaxStringLengthOfAxisLabels(ByVal AxisIndex As Integer) As Integer

        Try
            ' An empty format string gives 5 characters without reading the range.
            If AxCWGraph1.Axes.Item(AxisIndex).FormatString = "" Then
                Return 5
            Else
                Dim MaxAxisValue As Double = AxCWGraph1.Axes.Item(AxisIndex).Maximum
                Dim MinAxisValue As Double = AxCWGraph1.Axes.Item(AxisIndex).Minimum

                ' Do this to avoid ERROR when reading 0...log(0) is undefined.
                If MaxAxisValue = 0 Then MaxAxisValue = 1
                ' A zero becomes 1 before the logarithm because log10(0) is negative infinity. The
                ' sign checks below still read the original axis values.
                If MinAxisValue = 0 Then MinAxisValue = 1

                ' The statements below attempt to figure out the number of digits before and after the decimal
                Dim MaxNumberLength As Integer = Math.Floor(Math.Log10(Math.Abs(MaxAxisValue))) + 1
                If AxCWGraph1.Axes.Item(AxisIndex).Maximum < 0 Then MaxNumberLength += 1
                Dim MinNumberLength As Integer = Math.Floor(Math.Log10(Math.Abs(MinAxisValue))) + 1
                If AxCWGraph1.Axes.Item(AxisIndex).Minimum < 0 Then MinNumberLength += 1
                Dim iReturnVal As Integer = Math.Max(MaxNumberLength, MinNumberLength)

                Dim iFormatLength As Integer = AxCWGraph1.Axes.Item(AxisIndex).FormatString.Length
                ' A format string of exactly 2 characters keeps the digit count above. Any other
                ' length returns FormatString.Length - 2, so 6 characters give 4.
                If iFormatLength = 2 Then
                    ' format length of 2 means autoscale
                Else
                    iReturnVal = iFormatLength - 2
                End If

                Return iReturnVal
            End If
        Catch ex As Exception

            ' Any error is logged and falls back to 5 characters so the layout still proceeds.
            InstServer.LogStatus(EventLogEntryType.Error, "Error placing the marker coordinate text on the graticule.", ex.ToString, False, False)
            Return 5
        End Try

    End Function

    Private Sub InitMarkerImageAnnotation(ByVal iAnnotationIndex As Integer)
        ' These should be the locations of the marker images when the graph is first opened.

        Dim IndexOffset As Integer
        Select Case iAnnotationIndex
            Case 1, 2
                IndexOffset = 4
            Case 3, 4
                IndexOffset = 8
        End Select

        With AxCWGraph1.Annotations.Item(iAnnotationIndex)
            .Caption.Alignment = CWUIControlsLib.CWAlignments.CWAlignHorzCenter
            .SnapMode = CWUIControlsLib.CWCursorSnapModes.CWCursorSnapToPoint
            .Shape.Type = CWShapeTypes.CWShapeImage
            .Shape.Image.CWImage.Stretch = False
            ' Black in the marker images is drawn as transparent.
            .Shape.Image.CWImage.TransparentColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
            .Shape.Image.CWImage.Transparent = True
            Select Case iAnnotationIndex
                Case 1
                    .Shape.Image.CWImage.URL = GetMarkerImagePath(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1)
                Case 2
                    .Shape.Image.CWImage.URL = GetMarkerImagePath(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker2)
                Case 3
                    .Shape.Image.CWImage.URL = GetMarkerImagePath(eTraceLetter.TraceB, ODATrace.eMarkerName.Marker1)
                Case 4
                    .Shape.Image.CWImage.URL = GetMarkerImagePath(eTraceLetter.TraceB, ODATrace.eMarkerName.Marker2)

            End Select
            .Shape.Image.CWImage.Reload()
            .Caption.Text = ""
            .Arrow.Visible = False
            .CoordinateType = CWUIControlsLib.CWCoordinateTypes.CWCoordMinPixels
        End With
    End Sub

    Private Function GetMarkerImagePath(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As String
        ' Returns a full path to the appropriate image file for marker on a single trace

        Dim sTraceText As String
        Dim sMarkerText As String

        ' Any marker other than 1 or 2 leaves the suffix Nothing, which gives a path without it.
        Select Case MarkerName
            Case ODATrace.eMarkerName.Marker1
                sMarkerText = "_1.gif"
            Case ODATrace.eMarkerName.Marker2
                sMarkerText = "_2.gif"
            Case Else
        End Select

        ' The image file names follow the trace colours. An unlisted measurement type returns
        ' Nothing.
        Select Case GetMeasType(TraceLetter)
            Case eMeasurementType.CD
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\red" & sMarkerText
            Case eMeasurementType.IL
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\green" & sMarkerText
            Case eMeasurementType.GD
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\cyan" & sMarkerText
            Case eMeasurementType.PDL
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\magenta" & sMarkerText
            Case eMeasurementType.PMD
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\yellow" & sMarkerText
            Case eMeasurementType.None
                sTraceText = AppInitialPath & "\RunTimeImages\Markers\white" & sMarkerText
        End Select

        Return sTraceText

    End Function

#End Region


#End Region

#Region "RESIZE CODE"
    Private Sub ucODAGraph_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim LabelOffset As Integer = 20

        ' Resize the label controls and color bars for the graph

        lblTrace1.Location = New Point(0 + LabelOffset, 0)
        ' The two labels split the header at half width. At 256 pixels, label 1 starts at 20 and
        ' label 2 at 130, each 108 wide and LabelHeight tall.
        lblTrace2.Location = New Point((Me.Size.Width / 2) + 2, 0)

        lblTrace2.TextAlign = ContentAlignment.MiddleRight
        lblTrace1.Size = New Size(Me.Size.Width / 2 - (LabelOffset), LabelHeight)
        lblTrace2.Size = New Size((Me.Size.Width) / 2 - (LabelOffset), LabelHeight)


        ' Resize the graph
        AxCWGraph1.Location = New Point(2 + ColorBarWidth, LabelHeight + 1)
        ' At the designer size of 256 × 216, the graph sits at (9, 26) and measures 256 - 6 - 14 =
        ' 236 by 216 - 25 - 12 = 179. The ColorBarWidth margins leave room on each side.
        AxCWGraph1.Size = New Size(Me.Size.Width - 6 - (ColorBarWidth * 2), Me.Size.Height - (LabelHeight) - 12)

        ' Resize also fires while the designer code sets the size, before Load has created the
        ' annotations, so failures here are ignored.
        Try
            PlaceMarkerTextAnnotations()
            SyncAnnotationsWithMarkers(True)

        Catch
        End Try

        Me.Invalidate()
    End Sub

#End Region

#Region "PAINT FUNCTION"
    ' Used for telling the trace which ucODAGraph is the active one.

    Private Sub ucODAGraph_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Try

            Me.SuspendLayout()

            ' Determine a background color for the graph.

            Dim clrBackGround As Color
            If Me.CurrentTrace = Trace.None Then
                clrBackGround = clrBackGroundInActive
            Else
                clrBackGround = clrBackGroundActive
            End If

            ' Set the background of AxCWGraph1 (Handles the bottom and left and right)

            AxCWGraph1.GraphFrameImage.CWImage.Color() = Convert.ToUInt32(ColorTranslator.ToWin32(clrBackGround))

            ' Make sure to write to the bottom and righthand side of the callog window
            ' as well 

            ' Set up array and color for a upper and lower border design
            Dim g As System.Drawing.Graphics = e.Graphics
            Dim BorderRect As Rectangle = New Rectangle(Me.Location.X, Me.Location.Y, Me.Size.Width, (Me.Size.Height))
            Dim BorderPen As Pen = New Pen(Color.FromKnownColor(KnownColor.LightSteelBlue))

            ' Create Solid brushes for the Background shading.
            Dim BrushBackground As SolidBrush = New SolidBrush(clrBackGroundActive)
            Dim BrushBackgroundInActive As SolidBrush = New SolidBrush(clrBackGroundInActive)
            Dim BrushTraceAColor As SolidBrush = New SolidBrush(GetTraceColor(eTraceLetter.TraceA))
            Dim BrushTraceBColor As SolidBrush = New SolidBrush(GetTraceColor(eTraceLetter.TraceB))
            Dim GraphBackGround(4) As System.Drawing.Point


            BorderPen.Width = BorderWidth
            BorderPen.Alignment = Drawing2D.PenAlignment.Inset

            If CurrentTrace = Trace.TraceA Then
                ' draw the background color to represent the active graph
                GraphBackGround(0) = New Point(0, 0)
                GraphBackGround(1) = New Point(0, Me.Size.Height)
                GraphBackGround(2) = New Point(Me.Size.Width, Me.Size.Height)
                GraphBackGround(3) = New Point(Me.Size.Width, 0)

            ElseIf CurrentTrace = Trace.TraceB Then

                GraphBackGround(0) = New Point(0, 0)
                GraphBackGround(1) = New Point(0, Me.Size.Height)
                GraphBackGround(2) = New Point(Me.Size.Width, Me.Size.Height)
                GraphBackGround(3) = New Point(Me.Size.Width, 0)
            ElseIf CurrentTrace = Trace.None Then
                GraphBackGround(0) = New Point(0, 0)
                GraphBackGround(1) = New Point(0, Me.Size.Height)
                GraphBackGround(2) = New Point(Me.Size.Width, Me.Size.Height)
                GraphBackGround(3) = New Point(Me.Size.Width, 0)

            End If

            ' Draw the background
            If CurrentTrace <> Trace.None Then
                g.FillPolygon(BrushBackground, GraphBackGround)
            Else
                g.FillPolygon(BrushBackgroundInActive, GraphBackGround)
            End If
            ' Draw the Rectangle forming the border of the graph
            GraphBackGround(0) = New Point(0, 0)
            ' This is the left header half. BorderWidth \ 2 is 0 for a width of 1, so the halves
            ' meet at the centre.
            GraphBackGround(1) = New Point(0, LabelHeight)
            GraphBackGround(2) = New Point(Me.Size.Width / 2 + (BorderWidth \ 2), LabelHeight)
            GraphBackGround(3) = New Point(Me.Size.Width / 2 + (BorderWidth \ 2), 0)

            ' Draw the background color to represent the active graph
            If (CurrentTrace = Trace.TraceA) Then
                g.FillPolygon(BrushBackground, GraphBackGround)
            Else
                g.FillPolygon(BrushBackgroundInActive, GraphBackGround)
                g.DrawPolygon(BorderPen, GraphBackGround)
            End If

            ' Draw the background color to represent the active graph
            GraphBackGround(0) = New Point(Me.Size.Width / 2 - (BorderWidth \ 2), 0)
            GraphBackGround(1) = New Point(Me.Size.Width / 2 - (BorderWidth \ 2), LabelHeight)
            GraphBackGround(2) = New Point(Me.Size.Width, LabelHeight)
            GraphBackGround(3) = New Point(Me.Size.Width, 0)
            If (CurrentTrace = Trace.TraceB) Then
                g.FillPolygon(BrushBackground, GraphBackGround)

                GraphBackGround(0) = New Point(0, 0)
                GraphBackGround(1) = New Point(0, LabelHeight)
                GraphBackGround(2) = New Point(Me.Size.Width / 2 + (BorderWidth \ 2), LabelHeight)
                GraphBackGround(3) = New Point(Me.Size.Width / 2 + (BorderWidth \ 2), 0)
                g.DrawPolygon(BorderPen, GraphBackGround)
            Else
                g.FillPolygon(BrushBackgroundInActive, GraphBackGround)
                g.DrawPolygon(BorderPen, GraphBackGround)

            End If

            Dim StartCorner As Integer = 5
            Dim Size As Integer = 11
            ' draw the four sides of the border
            DrawBorderSides(BorderPen.Color, g)

            'Draw the four corners of the border
            DrawBorderCorners(BorderPen.Color, g)

            ' Draw the rectangle for the color border
            GraphBackGround(0) = New Point(0, 0)
            GraphBackGround(1) = New Point(0, Me.Size.Height)
            GraphBackGround(2) = New Point(Me.Size.Width, Me.Size.Height)
            GraphBackGround(3) = New Point(Me.Size.Width, 0)
            ' The outer border is drawn last so it sits on top of the fades and header fills.
            g.DrawPolygon(BorderPen, GraphBackGround)
            BorderPen.Dispose()
            BrushBackground.Dispose()
            BrushBackgroundInActive.Dispose()
            BrushTraceAColor.Dispose()
            BrushTraceBColor.Dispose()



            Dim YPlacement As Integer = 6
            Try

                ' GetTraceDotBmp returns a clone, so making white transparent and disposing the
                ' clone leaves the image list untouched. For a trace with no measurement type it
                ' returns Nothing, MakeTransparent throws, and the dot is skipped.
                Dim HashBmp As Bitmap = GetTraceDotBmp(eTraceLetter.TraceA)
                HashBmp.MakeTransparent(Color.White)
                g.DrawImage(HashBmp, New Point(YPlacement, YPlacement))
                HashBmp.Dispose()

            Catch ex As Exception
                ' The Hash File is not included.
                Exit Try
            End Try


            Try
                Dim HashBmp As Bitmap = GetTraceDotBmp(eTraceLetter.TraceB)
                HashBmp.MakeTransparent(Color.White)
                ' The right-hand dot sits at Width - 1 - 18, mirroring the 6-pixel inset of the
                ' left dot.
                g.DrawImage(HashBmp, New Point(Me.Size.Width - 1 - (3 * YPlacement), YPlacement))
                HashBmp.Dispose()
            Catch ex As Exception
                ' The Hash File is not included.
                Exit Try
            End Try

            ' Retrieve the value of Xstart to represent the leftmost point of data on the Axis
            Dim XPlacement As Integer = 190

            ' Place the images for the trace attributes

            Try

                Dim ImageTraceA As Bitmap
                Dim ImageTraceB As Bitmap

                ' Icon 0 marks smoothing and icon 1 marks curve fitting.
                Select Case ODADisp(GraphNumber)(0).TraceMode
                    Case ODATrace.eTraceMode.ActualSmooth, ODATrace.eTraceMode.Smooth
                        ImageTraceA = ilstTraceAttributes.Images(0)
                    Case ODATrace.eTraceMode.ActualCurveFit, ODATrace.eTraceMode.CurveFit
                        ImageTraceA = ilstTraceAttributes.Images(1)
                End Select

                Select Case ODADisp(GraphNumber)(1).TraceMode
                    Case ODATrace.eTraceMode.ActualSmooth, ODATrace.eTraceMode.Smooth
                        ImageTraceB = ilstTraceAttributes.Images(0)
                    Case ODATrace.eTraceMode.ActualCurveFit, ODATrace.eTraceMode.CurveFit
                        ImageTraceB = ilstTraceAttributes.Images(1)
                End Select

                Try
                    ' ImageTraceA stays Nothing unless the trace is smoothed or curve fitted;
                    ' DrawImage then throws and the empty Catch skips the icon.
                    g.DrawImage(ImageTraceA, New Point(Me.Width / 2 - ImageTraceA.Size.Width - 3, YPlacement + 2))
                Catch
                End Try

                Try
                    g.DrawImage(ImageTraceB, New Point(Me.Width / 2 + 5, YPlacement + 2))

                Catch
                End Try

            Catch ex As Exception
            End Try



            Me.ResumeLayout()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Returns the filled dot on the color bar at the edge of each graph.  Represents the trace color
    ''' </summary>
    ''' <param name="TraceLetter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTraceDotBmp(ByVal TraceLetter As ODACommon.eTraceLetter) As Bitmap
        ' The image order in ilstColorLegend must follow CD, IL, GD, PDL, PMD. The caller owns the
        ' returned clone. None and unlisted types return Nothing, the latter after a warning.
        Select Case GetMeasType(TraceLetter)
            Case eMeasurementType.CD 'Red
                Return ilstColorLegend.Images.Item(0).Clone
            Case eMeasurementType.IL 'Green
                Return ilstColorLegend.Images.Item(1).Clone
            Case eMeasurementType.GD 'Cyan
                Return ilstColorLegend.Images.Item(2).Clone
            Case eMeasurementType.PDL ' Magenta
                Return ilstColorLegend.Images.Item(3).Clone
            Case eMeasurementType.PMD
                Return ilstColorLegend.Images.Item(4).Clone
            Case eMeasurementType.None
                Return Nothing
            Case Else
                InstServer.LogStatus("Can't get a trace type for the measurement type passed to UCODAGraph.GetTraceDotBmp", EventLogEntryType.Warning)
        End Select
    End Function

    Private Function GetMeasType(ByVal TraceLetter As ODACommon.eTraceLetter) As eMeasurementType
        If TraceLetter = eTraceLetter.TraceA Then
            Return ODADisp(GraphNumber)(0).MeasurementType
        ElseIf TraceLetter = eTraceLetter.TraceB Then
            Return ODADisp(GraphNumber)(1).MeasurementType
        Else
            ' For TraceNone this logs a warning and returns the enum's default value.
            InstServer.LogStatus("Can't call UcODAGraph.GetMeasType with argument: TraceNone", EventLogEntryType.Warning)
        End If
    End Function

#Region "Get Trace Color"
    ''' <summary>
    ''' Gets the proper color for a trace based on the measurementtype requested
    ''' </summary>
    ''' <param name="TraceLetter">Requested trace used to retreive trace color</param>
    ''' <param name="Highlight">Optional - return a high contrast version of the standard color</param>
    ''' <returns>Color to use for trace params given</returns>
    ''' <remarks>If highlight is false, subtle desturation to make the trace "blend" into the background</remarks>
    Public Function GetTraceColor(ByVal TraceLetter As ODACommon.eTraceLetter, Optional ByVal Highlight As Boolean = False, Optional ByVal bIsActual As Boolean = False) As Color
        If bIsActual Then
            ' Need to return a special actaul color if the trace mode is not set to Actual.
            Dim tIndex As Integer
            If TraceLetter = eTraceLetter.TraceA Then tIndex = 0 Else tIndex = 1
            ' With bIsActual set, a trace shown with an analysis overlay gets the dimmed colour
            ' for its measured data, whatever Highlight is.
            If Not ODADisp(GraphNumber)(tIndex).TraceMode = ODATrace.eTraceMode.Actual Then Return clrActualDimmed
        End If
        Return GetTraceColor(GetMeasType(TraceLetter), Highlight)

    End Function

    ''' <summary>
    ''' Gets the proper color for a trace based on the measurementtype requested
    ''' </summary>
    ''' <param name="TraceMeasType">Requested measurement type used to retreive trace color</param>
    ''' <param name="Highlight">Optional - return a high contrast version of the standard color</param>
    ''' <returns>Color to use for trace params given</returns>
    ''' <remarks>If highlight is false, subtle desturation to make the trace "blend" into the background</remarks>
    Public Function GetTraceColor(ByVal TraceMeasType As eMeasurementType, Optional ByVal Highlight As Boolean = False) As Color
        ' Types not listed here return Color.Empty.
        Select Case TraceMeasType
            Case eMeasurementType.CD
                If Highlight Then
                    Return clrCDActive
                Else
                    Return clrCD
                End If
            Case eMeasurementType.GD
                If Highlight Then
                    Return clrGDActive
                Else
                    Return clrGD
                End If
            Case eMeasurementType.IL
                If Highlight Then
                    Return clrILActive
                Else
                    Return clrIL
                End If
            Case eMeasurementType.PMD
                If Highlight Then
                    Return clrPMDActive
                Else
                    Return clrPMD
                End If
            Case eMeasurementType.PDL
                If Highlight Then
                    Return clrPDLActive
                Else
                    Return clrPDL
                End If
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Draws the sides of the graph (not the corners) with a fade out effect
    ''' </summary>
    ''' <param name="BorderColor">Control the color of the border (set at DrawBorderSides)</param>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub DrawBorderSides(ByVal BorderColor As Color, ByVal g As Graphics)
        ' Color for the beginning and end of the border
        Dim FirstColor As Color = Color.FromArgb(255, BorderColor)
        ' Color of the borders at the midway point.  
        Dim AlphaColor As Color = Color.FromArgb(0, BorderColor)


        ' Top
        Dim BorderRect As Rectangle = New Rectangle(10, 0, 1, 10)
        ' The gradient is defined over a 10-pixel band and reused for the full-length fill,
        ' running from opaque at the outer edge to clear 10 pixels in.
        Dim SideTopBrush As Drawing2D.LinearGradientBrush = _
            New Drawing2D.LinearGradientBrush(BorderRect, FirstColor, _
            AlphaColor, Drawing2D.LinearGradientMode.Vertical)
        BorderRect = New Rectangle(10, 0, Me.Size.Width - 20, 10)
        g.FillRectangle(SideTopBrush, BorderRect)

        ' Bottom
        BorderRect = New Rectangle( _
            10, Me.Size.Height - 11, 1, 10)
        Dim SideBottomBrush As Drawing2D.LinearGradientBrush = _
            New Drawing2D.LinearGradientBrush(BorderRect, AlphaColor, _
            FirstColor, Drawing2D.LinearGradientMode.Vertical)
        BorderRect = New Rectangle(10, Me.Size.Height - 10, Me.Size.Width - 20, 10)
        g.FillRectangle(SideBottomBrush, BorderRect)

        ' Left
        BorderRect = New Rectangle( _
            0, 10, 10, 1)
        Dim SideLeftBrush As Drawing2D.LinearGradientBrush = _
            New Drawing2D.LinearGradientBrush(BorderRect, FirstColor, _
            AlphaColor, Drawing2D.LinearGradientMode.Horizontal)
        BorderRect = New Rectangle(0, 10, 10, Me.Size.Height - 20)
        g.FillRectangle(SideLeftBrush, BorderRect)

        ' Right
        BorderRect = New Rectangle( _
            Me.Size.Width - 10, 10, 10, 1)
        Dim SideRightBrush As Drawing2D.LinearGradientBrush = _
            New Drawing2D.LinearGradientBrush(BorderRect, AlphaColor, _
            FirstColor, Drawing2D.LinearGradientMode.Horizontal)
        BorderRect = New Rectangle( _
            Me.Size.Width - 10, 10, 10, Me.Size.Height - 20)
        g.FillRectangle(SideRightBrush, BorderRect)
        SideTopBrush.Dispose()
        SideBottomBrush.Dispose()
        SideLeftBrush.Dispose()
        SideRightBrush.Dispose()

    End Sub

    Private Sub DrawBorderCorners(ByVal BorderColor As Color, ByRef g As Graphics)
        ' Create polygon.

        For iCorner As Integer = 1 To 4


            ' Create path.
            Dim Path As New Drawing2D.GraphicsPath
            Dim BorderRect As Rectangle
            ' Add lines and arcs to path.
            Select Case iCorner
                Case 1
                    Path.AddEllipse(New Rectangle(Me.Size.Width - 31, -10, 40, 40))
                    BorderRect = New Rectangle(Me.Size.Width - 10, 0, 10, 10)
                Case 2
                    Path.AddEllipse(New Rectangle(-11, -10, 40, 40))
                    BorderRect = New Rectangle(0, 0, 10, 10)
                Case 3
                    Path.AddEllipse(New Rectangle(-11, Me.Size.Height - 31, 40, 40))
                    BorderRect = New Rectangle(0, Me.Size.Height - 10, 10, 10)
                Case 4
                    Path.AddEllipse(New Rectangle(Me.Size.Width - 31, Me.Size.Height - 31, 40, 40))
                    BorderRect = New Rectangle(Me.Size.Width - 10, Me.Size.Height - 10, 10, 10)
                Case Else
                    ' This is unreachable, because the loop only runs from 1 to 4.
                    Throw New ApplicationException("Quadrant parameter for drawcorner must be 1-4")
            End Select


            ' Make path gradient brush.
            Dim pthGrBrush As New Drawing2D.PathGradientBrush(Path)

            ' Border color at the center fading out to transparent at the edge.
            Dim centerColors As Color() = New Color(2) {}

            ' With a path gradient, position 0 is the ellipse edge and 1 is its centre. The colour
            ' stays opaque over the outer half of the radius and clears at the centre. Each
            ' 40-pixel ellipse is centred near the inner corner of its 10 × 10 square, so the
            ' corner fades inward like the side bands.
            Dim relativeIntensities As Single() = New Single(2) {}
            relativeIntensities(0) = 0.0F
            relativeIntensities(1) = 0.5F
            relativeIntensities(2) = 1.0F
            Dim relativePositions As Single() = relativeIntensities

            Dim cb As New Drawing2D.ColorBlend(3)
            centerColors(0) = Color.FromArgb(255, BorderColor)
            centerColors(1) = Color.FromArgb(255, BorderColor)
            centerColors(2) = Color.FromArgb(0, BorderColor)

            cb.Colors = centerColors
            cb.Positions = relativePositions

            pthGrBrush.InterpolationColors = cb


            ' Use path gradient brush to fill ellipse.
            g.FillRectangle(pthGrBrush, BorderRect)
            pthGrBrush.Dispose()
            Path.Dispose()
        Next

    End Sub

#End Region
    '_TRACE_PLOT_FUNCTIONS

    ''' <summary>
    ''' If the graph contains an active trace, then show the progress line.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckGraphForActiveTraces() As Boolean
        ' Or evaluates both traces, so the settings for both are always read.
        If CheckActivityGraphItem(0) Or CheckActivityGraphItem(1) Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function CheckActivityGraphItem(ByVal TraceIndex As Integer) As Boolean
        Dim tMeasType As eMeasurementType

        Dim tPort As InstrumentObjects.ODACommon.eODAPort
        With ODADisp(GraphNumber)(TraceIndex)
            tPort = .Port
            tMeasType = .MeasurementType
            Select Case tPort
                ' Don't show the first trace if they don't want to
                ' see data from port 1
                Case eODAPort.Port1
                    ' A trace on a port that the port mode excludes counts as inactive.
                    If InstServer.MeasState.MeasurementObj.Settings.PortMode = InstrumentObjects.ODACommon.ePortsEnabled.Port2Only Then
                        Return False
                    End If
                    ' Don't show the second trace if they are not asking for 2
                Case eODAPort.Port2
                    If InstServer.MeasState.MeasurementObj.Settings.PortMode = InstrumentObjects.ODACommon.ePortsEnabled.Port1Only Then
                        Return False
                    End If
            End Select

            Select Case tMeasType
                Case eMeasurementType.None
                    Return False
                Case eMeasurementType.PDL, eMeasurementType.PMD
                    ' PDL and PMD traces count as active only in free dispersion mode.
                    If InstServer.MeasState.MeasurementObj.Settings.DispersionMode <> eDispersionMode.Free Then
                        Return False
                    End If
            End Select
        End With

        Return True

    End Function

    ''' <summary>
    ''' Syncs the y value of the cursor to the current trace, then shows it to the user.
    ''' </summary>
    ''' <param name="X_Val"></param>
    ''' <remarks></remarks>
    Public Sub AdvanceTraceProgressLine(ByVal X_Val As Double)

        ' The position is updated even while the line is hidden, so it appears in place once a
        ' trace becomes active.
        AxCWGraph1.Cursors.Item(1).XPosition = X_Val
        If Me.CheckGraphForActiveTraces Then
            AxCWGraph1.Cursors.Item(1).Visible = True
        Else
            AxCWGraph1.Cursors.Item(1).Visible = False
        End If

    End Sub

    '_TRACE_PLOT_DATA_ROUTINES

    Public Sub PlotTrace(ByVal Trace As Trace, ByVal TraceType As TraceType, ByVal TraceData() As Double)
        ' Plots one of the three (actual, analysis, smooth or curvefit, reference line) traces of A or B 
        ' in the appropriate color
        Dim TraceColor As Color
        ' TraceData must hold at least two elements: the console line below reads items 0 and 1
        ' outside any Try, so a shorter array throws to the caller.
        Dim XStart As Double, IncValue As Double

        ' Trace output is being added to resolve the Bug when a trace does not diplay GD, PMD on one
        ' of the traces.  This problem is the result of the illegal data size error that can occur
        ' when the trace size is non existant - no output is the appropriate result
        System.Console.WriteLine(GraphNumber.ToString & " : " & Trace.ToString & " : " & TraceData(0) & ", " & TraceData(1))
        ' This simple case statement, plots a trace with the appropriate color


        Select Case TraceType
            Case TraceType.Actual    ' This case picks the color of the line to be plotted
                If Trace = Trace.TraceA Then
                    TraceColor = GetTraceColor(eTraceLetter.TraceA, , False)
                Else
                    TraceColor = GetTraceColor(eTraceLetter.TraceB, , False)
                End If

            Case TraceType.Smooth
                If Trace = Trace.TraceA Then
                    TraceColor = GetTraceColor(eTraceLetter.TraceA, , False)
                Else
                    TraceColor = GetTraceColor(eTraceLetter.TraceB, , False)
                End If

            Case TraceType.CurveFit

            Case TraceType.ReferenceLine

        End Select

        ' Begin actual calculations for the display

        Try
            ' Point i of TraceData is drawn at XStart + i * XIncrement from the current results. A
            ' failure here or in plotting shows a message box.
            With InstServer.MeasState.MeasurementObj.Results
                XStart = .XStart
                IncValue = .XIncrement
            End With

            ' This case will plot the appropriate trace
            Select Case Trace
                Case Trace.TraceA
                    AxCWGraph1.Plots.Item(4).ClearData()
                    AxCWGraph1.Plots.Item(4).YAxis = AxCWGraph1.Axes.Item(2)

                    ' Plot the this trace. Y-values same y ues
                    AxCWGraph1.Plots.Item(4).PlotY(TraceData, XStart, IncValue)
                    ' A smoothed trace keeps its measured data on this plot but dimmed, so the
                    ' analysis plot stands out.
                    If TraceType = TraceType.Smooth Then
                        AxCWGraph1.Plots.Item(4).LineColor() = Convert.ToUInt32(ColorTranslator.ToWin32(clrActualDimmed))
                    End If
                Case Trace.TraceB
                    AxCWGraph1.Plots.Item(8).ClearData()
                    AxCWGraph1.Plots.Item(8).YAxis = AxCWGraph1.Axes.Item(3)
                    AxCWGraph1.Plots.Item(8).PlotY(TraceData, XStart, IncValue)
                    If TraceType = TraceType.Smooth Then
                        AxCWGraph1.Plots.Item(8).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(clrActualDimmed))
                    End If
            End Select
        Catch ex As Exception
            MsgBox("Error Attempting to plot trace:" & ex.ToString)
        End Try
        Return

    End Sub

#Region "Public Plot Trace Functions"
    ''' <summary>
    ''' Redraws one trace of this graph: its actual data on plot 4 (trace A) or 8 (trace B) and,
    ''' when its trace mode asks for one, its smooth or curve fit on plot 5 or 9, computed by the
    ''' trace's selected algorithm into Results.AnalysisData. Then the DGD limit band and the
    ''' markers follow the trace.
    ''' </summary>
    ''' <param name="TraceLetter">Which trace; callers holding an index pass 0 for A and 1 for B</param>
    ''' <param name="PreserveActual">True when only the analysis changed (smooth and curve fit
    ''' panels): the actual plot keeps its data and is only recoloured</param>
    ''' <param name="HideAnalysis">True while a sweep runs: no analysis is computed or shown, and
    ''' the actual data is drawn in the trace's own colour</param>
    ''' <remarks>
    ''' Actual: plot 4/8 in the trace colour, plot 5/9 hidden, markers on the actual plot.
    ''' ActualSmooth/ActualCurveFit: plot 4/8 dimmed under the analysis on plot 5/9.
    ''' Smooth/CurveFit (Hide Original Trace): only the analysis plot shows.
    ''' The analysis trace of Results.AnalysisData always holds what the trace shows: the
    ''' algorithm's result, or the actual data when no analysis is shown.
    ''' </remarks>
    Public Sub RefreshPlot(ByVal TraceLetter As eTraceLetter, ByVal PreserveActual As Boolean, ByVal HideAnalysis As Boolean)
        Dim TraceIndex As Integer
        Dim DestinationTrace As Trace
        Dim ActualPlot As Integer, AnalysisPlot As Integer, AxisIndex As Integer
        If TraceLetter = eTraceLetter.TraceA Then
            TraceIndex = 0
            DestinationTrace = Trace.TraceA
            ActualPlot = 4
            AnalysisPlot = 5
            AxisIndex = 2
        Else
            TraceIndex = 1
            DestinationTrace = Trace.TraceB
            ActualPlot = 8
            AnalysisPlot = 9
            AxisIndex = 3
        End If

        Dim TraceMode As ODATrace.eTraceMode = ODADisp(GraphNumber)(TraceIndex).TraceMode
        Dim bHighlight As Boolean = (m_CurrentTrace = DestinationTrace)
        ' CD points sit mid-interval, as the marker conversions place them.
        Dim bHalfStep As Boolean = (GetMeasType(TraceLetter) = eMeasurementType.CD)

        ' Measured data as the trace shows it (CD coefficient, CD from a GD analysis trace)
        Dim ActualData() As Double = GetDataForGraph(TraceLetter)
        Dim AnalysisResult() As Double = Nothing

        If ActualData Is Nothing OrElse ActualData.Length = 0 Then
            ' No data for this trace (measurement type None or nothing measured yet)
            If Not PreserveActual Then AxCWGraph1.Plots.Item(ActualPlot).ClearData()
            AxCWGraph1.Plots.Item(AnalysisPlot).ClearData()
            ShowTrace(AnalysisPlot, False)
            ClearLimitLines(TraceLetter)
            ActualData = Nothing
        ElseIf Not HideAnalysis And TraceMode <> ODATrace.eTraceMode.Actual Then
            Try
                AnalysisResult = CalculateAnalysisTrace(TraceIndex, TraceMode, ActualData, bHalfStep)
            Catch ex As Exception
                ' The trace falls back to its actual data
                InstServer.LogStatus(EventLogEntryType.Warning, "Unable to compute the analysis trace of " & ConvertTraceIndexToTextDescription(GraphNumber, TraceIndex), ex.ToString, False, True)
                AnalysisResult = Nothing
            End Try
        End If

        Dim bShowAnalysis As Boolean = Not AnalysisResult Is Nothing
        Try
            ' Markers, marker setup and CD-from-GD read what the trace shows from here
            If bShowAnalysis Then
                InstServer.MeasState.MeasurementObj.Results.AnalysisData.Graph(GraphNumber).Trace(TraceIndex).Data = AnalysisResult
            Else
                InstServer.MeasState.MeasurementObj.Results.AnalysisData.Graph(GraphNumber).Trace(TraceIndex).Data = ActualData
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unable to store the analysis trace of " & ConvertTraceIndexToTextDescription(GraphNumber, TraceIndex), ex.ToString, False, True)
        End Try

        If Not ActualData Is Nothing Then
            ' The actual trace is dimmed under an analysis trace drawn over it
            Dim ActualColor As Color
            If bShowAnalysis Then
                ActualColor = clrActualDimmed
            Else
                ActualColor = GetTraceColor(TraceLetter, bHighlight)
            End If
            PlotDataTrace(ActualData, ActualColor, ActualPlot, AxisIndex, Not PreserveActual, bHalfStep)
            ShowTrace(ActualPlot, Not bShowAnalysis Or TraceMode = ODATrace.eTraceMode.ActualSmooth Or TraceMode = ODATrace.eTraceMode.ActualCurveFit)

            If bShowAnalysis Then
                PlotDataTrace(AnalysisResult, GetTraceColor(TraceLetter, bHighlight), AnalysisPlot, AxisIndex, True, bHalfStep)
            Else
                AxCWGraph1.Plots.Item(AnalysisPlot).ClearData()
            End If
            ShowTrace(AnalysisPlot, bShowAnalysis)

            UpdateLimitTraces(TraceLetter)
        End If

        ' Markers ride on the plot that shows the trace
        AttachMarkersToAnalysisTrace(TraceLetter, bShowAnalysis)
        Try
            SyncAnnotationsWithMarkers()
        Catch ex As Exception
            InstServer.LogStatus("Error Updating Markers - " & Me.Name, EventLogEntryType.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Computes the smooth or curve fit of a trace with the algorithm selected for it
    ''' </summary>
    ''' <param name="TraceIndex">0 for trace A, 1 for trace B</param>
    ''' <param name="TraceMode">Smooth modes smooth, curve fit modes fit</param>
    ''' <param name="ActualData">Measured data of the trace (left unchanged)</param>
    ''' <param name="bHalfStep">True when the points sit half a step after XStart (CD)</param>
    ''' <returns>The analysis trace, one point per measured point</returns>
    ''' <remarks>The library algorithms are shared by all traces, so a slider algorithm gets this
    ''' trace's slider setting before it runs.</remarks>
    Private Function CalculateAnalysisTrace(ByVal TraceIndex As Integer, ByVal TraceMode As ODATrace.eTraceMode, ByVal ActualData() As Double, ByVal bHalfStep As Boolean) As Double()
        Dim Algorithm As Object
        With ODADisp(GraphNumber)(TraceIndex)
            Select Case TraceMode
                Case ODATrace.eTraceMode.ActualSmooth, ODATrace.eTraceMode.Smooth
                    ' No algorithm chosen yet: the first of the library, as the smooth panel does
                    If .CurrentSmooth = "" Then
                        For Each Algorithm In InstServer.colSmoothLibrary
                            .CurrentSmooth = Algorithm.ShortName
                            Exit For
                        Next
                    End If
                    If .CurrentSmooth = "" Then Throw New ApplicationException("No smoothing algorithms exist")

                    Dim isSlider As Boolean
                    Dim SliderValue As Integer
                    ValidateSmoothSettings(.CurrentSmoothIndex, TraceIndex, isSlider, SliderValue)
                    Algorithm = InstServer.colSmoothLibrary(.CurrentSmooth)
                    If TypeOf Algorithm Is PostProcessingInterfaces.ISmoothSlider Then
                        Dim ODASlider As PostProcessingInterfaces.ISmoothSlider = Algorithm
                        If isSlider Then ODASlider.SliderValue = SliderValue
                        Return ODASlider.Smooth(ActualData.Clone)
                    Else
                        Dim ODASmooth As PostProcessingInterfaces.ISmooth = Algorithm
                        Return ODASmooth.Smooth(ActualData.Clone)
                    End If

                Case ODATrace.eTraceMode.ActualCurveFit, ODATrace.eTraceMode.CurveFit
                    If .CurrentCurveFit = "" Then
                        For Each Algorithm In InstServer.colCurveFitLibrary
                            .CurrentCurveFit = Algorithm.ShortName
                            Exit For
                        Next
                    End If
                    If .CurrentCurveFit = "" Then Throw New ApplicationException("No curve fit algorithms exist")

                    ValidateCurveFitSettings(.CurrentCurveFitIndex, TraceIndex)
                    Dim ODACurveFit As PostProcessingInterfaces.ICurveFit = InstServer.colCurveFitLibrary(.CurrentCurveFit)
                    Dim XStart As Double, IncValue As Double
                    With InstServer.MeasState.MeasurementObj.Results
                        XStart = .XStart
                        IncValue = .XIncrement
                    End With
                    If bHalfStep Then XStart += IncValue / 2
                    Return ODACurveFit.Fit(XStart, IncValue, ActualData.Clone)
            End Select
        End With
        Return Nothing
    End Function

    Private Sub PlotTrace(ByVal GraphNum As Integer, ByVal DestinationTrace As Trace)
        Dim ActiveTrace As Integer
        Dim TracePort As ODAMeasPort
        Dim PortNum As Integer
        Select Case DestinationTrace
            Case Trace.None
                Exit Sub
            Case Trace.TraceA
                ActiveTrace = 0
            Case Trace.TraceB
                ActiveTrace = 1
        End Select

        ' Any port other than Port1 reads the Port2 results.
        If ODADisp(GraphNumber)(ActiveTrace).Port = eODAPort.Port1 Then
            TracePort = InstServer.MeasState.MeasurementObj.Results.Port1
            PortNum = 0
        Else
            TracePort = InstServer.MeasState.MeasurementObj.Results.Port2
            PortNum = 1
        End If
        Console.Write(PortNum.ToString)
        Select Case ODADisp(GraphNumber)(ActiveTrace).MeasurementType
            Case eMeasurementType.CD
                PlotTrace(DestinationTrace, TraceType.Actual, TracePort.CD.RawData)

            Case eMeasurementType.IL
                PlotTrace(DestinationTrace, TraceType.Actual, TracePort.Gain.RawData)

            Case eMeasurementType.GD
                PlotTrace(DestinationTrace, TraceType.Actual, TracePort.GD.RawData)

            Case eMeasurementType.None
                Dim Temp(1) As Double

                PlotTrace(DestinationTrace, TraceType.Actual, Temp)
            Case eMeasurementType.PDL
                PlotTrace(DestinationTrace, TraceType.Actual, TracePort.PDL.RawData)

            Case eMeasurementType.PMD
                PlotTrace(DestinationTrace, TraceType.Actual, TracePort.PMD.RawData)

        End Select

    End Sub

    Private Sub ValidateCurveFitSettings(ByVal AlgoIndex As Integer, ByVal TraceIndex As Integer)
        If AlgoIndex > ODADisp(GraphNumber)(TraceIndex).alSettingsSmooth.Count Then
            ODADisp.ResetAnalysisParams()
        End If

    End Sub

    Private Sub ValidateSmoothSettings(ByVal AlgoIndex As Integer, ByVal TraceIndex As Integer, ByRef isSlider As Boolean, ByRef SliderValue As Integer)
        ' An algorithm index beyond the stored settings resets the analysis parameters and leaves
        ' isSlider and SliderValue as passed.
        If AlgoIndex >= ODADisp(GraphNumber)(TraceIndex).alSettingsSmooth.Count Then
            ODADisp.ResetAnalysisParams()
            Exit Sub
        End If

        Dim tValue As Integer
        With ODADisp(GraphNumber)(TraceIndex)
            tValue = .alSettingsSmooth(AlgoIndex)
            Try
                ' If the current smoothing cannot be read as a slider, isSlider becomes False and
                ' SliderValue is left unchanged.
                Dim ODASlider As PostProcessingInterfaces.ISmoothSlider = InstServer.colSmoothLibrary(.CurrentSmooth)

                isSlider = True
                SliderValue = tValue
                ' A stored value beyond the slider's step count resets the analysis parameters and
                ' returns 0.
                If SliderValue > ODASlider.SliderStepCount Then
                    ODADisp.ResetAnalysisParams()
                    SliderValue = 0
                End If

            Catch ex As Exception
                ' Do nothing - this is neither a slider or curve fit setting or if its out of range.
                isSlider = False
            End Try
        End With
    End Sub

#Region "Limit Lines"
    Private Sub UpdateLimitTraces(ByVal TraceLetter As eTraceLetter)
        Try
            ' DGD Contribution is a double sided plot - its important to get this value for both positive and negative
            ' Part of the trace.  Therefore, when it is requested, both limit lines need to be drawn from the PMD trace.
            ' PMD drives it automatically, so its ok to take it from here rather than waiting for the measurement object
            ' to set this data itself.
            Dim PortTracksDgd As Integer

            ' Set index so trace A is 0 and trace b is 1
            If TraceLetter = eTraceLetter.TraceA Then
                PortTracksDgd = 0
            Else
                PortTracksDgd = 1
            End If

            ' Only a GD trace with the DGD option draws a band. Every other combination clears
            ' both limit plots for this trace.
            If ODADisp(GraphNumber)(PortTracksDgd).ShowDGDContributionToGD = True And _
                    ODADisp(GraphNumber)(PortTracksDgd).MeasurementType = eMeasurementType.GD Then
                ' GD is being measured and DGD Contribution is requested - Draw the Limit Traces from PMD
                Dim port As eODAPort = ODADisp(GraphNumber)(PortTracksDgd).Port
                Dim PMDData() As Double
                Try
                    If port = eODAPort.Port1 Then
                        PMDData = InstServer.MeasState.MeasurementObj.Results.Port1.PMD.RawData.Clone
                    Else
                        PMDData = InstServer.MeasState.MeasurementObj.Results.Port2.PMD.RawData.Clone
                    End If

                Catch ex As Exception
                    InstServer.LogStatus("No data exists for DGD on the specified port.  Unable to show DGD contribution to CD", EventLogEntryType.Warning)
                    ' Without PMD data the band is built from the trace's own values, at half
                    ' their magnitude on either side, so a band is still drawn.
                    PMDData = GetDataForGraph(TraceLetter).Clone
                End Try
                Dim TraceData() As Double = GetDataForGraph(TraceLetter).Clone
                Dim lowerlimit() As Double = GetDataForGraph(TraceLetter).Clone
                Dim i As Integer
                ' The bounds come from PMDData, so the trace needs at least as many points as PMD;
                ' an extra PMD point throws into the outer handler. Each limit sits half the DGD
                ' magnitude from the trace: GD 10 with PMD -4 gives an upper limit of 12 and a
                ' lower limit of 8.
                For i = 0 To UBound(PMDData)
                    TraceData(i) += Math.Abs(PMDData(i) / 2)
                    lowerlimit(i) -= Math.Abs(PMDData(i) / 2)
                Next

                PlotLimitLine(TraceLetter, eLimitType.UpperLimit, TraceData)
                PlotLimitLine(TraceLetter, eLimitType.LowerLimit, lowerlimit)
            Else
                ' Show DGD Contribution is not checked
                ClearLimitLines(TraceLetter)
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Define Trace->Show DGD Contribution encountered an error", ex.Message, False, True)
        End Try

    End Sub


    Private Sub ShowTrace(ByVal PlotIndex As Integer, ByVal bVisible As Boolean)
        AxCWGraph1.Plots.Item(PlotIndex).Visible = bVisible
    End Sub

    Private Sub ClearLimitLines(ByVal TraceLetter As eTraceLetter)
        Dim LowerLimitPlotIndex As Integer, UpperLimitPlotIndex As Integer
        If TraceLetter = eTraceLetter.TraceA Then
            UpperLimitPlotIndex = 2
            LowerLimitPlotIndex = 3
        Else
            UpperLimitPlotIndex = 6
            LowerLimitPlotIndex = 7
        End If
        AxCWGraph1.Plots.Item(UpperLimitPlotIndex).ClearData()
        AxCWGraph1.Plots.Item(LowerLimitPlotIndex).ClearData()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Each trace's limit band uses two plots, with upper plot 2 or 6 filling down to lower plot 3
    ''' or 7. Limits use the same X grid as the trace data.
    ''' </summary>
    Private Sub PlotLimitLine(ByVal TraceLetter As eTraceLetter, ByVal LimitType As eLimitType, ByVal TraceData() As Double)
        Try
            Dim LimitPlotIndex As Integer
            ' All four limit lines are represented by two plots each
            ' The LowerLimit line itself is the first index, the upper limit is the second.
            If LimitType = eLimitType.LowerLimit Then
                ' 'A' or 'B'?
                If TraceLetter = eTraceLetter.TraceA Then LimitPlotIndex = 3 Else LimitPlotIndex = 7
            Else
                If TraceLetter = eTraceLetter.TraceA Then LimitPlotIndex = 2 Else LimitPlotIndex = 6
            End If

            Dim IncValue As Double
            Dim XStart As Double

            With InstServer.MeasState.MeasurementObj.Results
                XStart = .XStart
                IncValue = .XIncrement
            End With

            AxCWGraph1.Plots.Item(LimitPlotIndex).ClearData()
            AxCWGraph1.Plots.Item(LimitPlotIndex).PlotY(TraceData, XStart, IncValue)

        Catch ex As Exception
            InstServer.LogStatus("ucODAGraph: Error plotting limit traces - " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' OBSOLETE
    ''' </summary>
    ''' <param name="TraceData"></param>
    ''' <param name="TraceColor"></param>
    ''' <param name="PlotIndex"></param>
    ''' <param name="AxisIndex"></param>
    ''' <remarks></remarks>
    Private Sub PlotDataTrace(ByVal TraceData() As Double, ByVal TraceColor As Color, ByVal PlotIndex As Integer, ByVal AxisIndex As Integer, Optional ByVal bRePlot As Boolean = True, Optional ByVal bXOffsetHalfStep As Boolean = False)
        Dim XStart As Double, IncValue As Double

        Try
            If bXOffsetHalfStep Then

            End If
            With InstServer.MeasState.MeasurementObj.Results
                XStart = .XStart
                IncValue = .XIncrement
            End With

            ' The half-step offset matches the CD positioning: XStart 1530 with a step of 0.1
            ' starts at 1530.05.
            If bXOffsetHalfStep Then
                XStart += IncValue / 2
            End If

            AxCWGraph1.Plots.Item(PlotIndex).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(TraceColor))
            If bRePlot Then
                AxCWGraph1.Plots.Item(PlotIndex).ClearData()
                AxCWGraph1.Plots.Item(PlotIndex).YAxis = AxCWGraph1.Axes.Item(AxisIndex)
                AxCWGraph1.Plots.Item(PlotIndex).PlotY(TraceData, XStart, IncValue)
            End If

        Catch ex As Exception
            InstServer.LogStatus("Error Attempting to plot trace:" & ex.ToString, EventLogEntryType.Error)
        End Try

    End Sub
    ' Used by ucDisplayOptions to plot the reference level.
    Public Sub PlotReferenceLevel()


        ' Axis 4 is reset to 0–10 each time so a position counted in divisions maps to the same
        ' screen height however the data axes are zoomed.
        AxCWGraph1.Axes.Item(4).Minimum = 0
        AxCWGraph1.Axes.Item(4).Maximum = 10

        ' The value is assigned to an Integer, so any fractional position is rounded to a whole
        ' division.
        Dim RLReal As Integer = ODADisp(GraphNumber).ReferenceLevelPosition
        Dim dVals(1) As Double
        Dim YValues() As Double = dVals
        YValues(0) = RLReal
        YValues(1) = RLReal
        ' Two points, at x = 0 and x = 2000, draw a flat line at division RLReal on axis 4. The
        ' line covers only the part of the X range between those two values.
        AxCWGraph1.Plots.Item(1).PlotY(YValues, 0, 2000)
        AxCWGraph1.Plots.Item(1).Visible = True
    End Sub

#End Region


#End Region

#Region "RaiseEvents for User Interactions with The Trace"

    ''' <summary>
    ''' Handles when the user clicks on the trace (actually when the user clicks on the background of the graph
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCWGraph1.ClickEvent
        ' Clicking the plot of an unselected graph selects its trace A; a click on a selected
        ' graph changes nothing.
        If CurrentTrace = Trace.None Then
            RaiseEvent SelectionChanged(Me, Trace.TraceA)
        End If
    End Sub

    ''' <summary>
    ''' Handles when the user clicks on the trace label (actually when the user clicks on the background of the graph
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TraceLabel_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lblSender As Label = CType(sender, Label)
        ' This relies on the names set in InitTraceLabels: a name ending in 1 selects trace A, and
        ' anything else selects trace B.
        If lblSender.Name.Substring(lblSender.Name.Length - 1, 1).ToString = "1" Then
            RaiseEvent SelectionChanged(Me, Trace.TraceA)
        Else
            RaiseEvent SelectionChanged(Me, Trace.TraceB)
        End If
    End Sub

    ''' <summary>
    ''' Handles when the user moves the mouse on the trace (even when the user clicks and drags one of the marker cursors
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_CursorChange(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_CursorChangeEvent) Handles AxCWGraph1.CursorChange
        SyncAnnotationsWithMarkers()
    End Sub

    ''' <summary>
    ''' Handles when the user moves the mouse over the trace
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_MouseMoveEvent) Handles AxCWGraph1.MouseMoveEvent
        UpdateMousePointerIcon()
        ' The event is forwarded with no buttons, zero clicks and zero wheel delta; only the
        ' position carries over.
        RaiseEvent MouseMovedOnGraph(sender, New System.Windows.Forms.MouseEventArgs(New System.Windows.Forms.MouseButtons, 0, e.x, e.y, 0))
    End Sub

    ''' <summary>
    ''' Handles when the user clicks the mouse button on the trace
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_MouseDownEvent(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_MouseDownEvent) Handles AxCWGraph1.MouseDownEvent
        If m_CurrentTrace = Trace.None Then
            RaiseEvent SelectionChanged(Me, Trace.TraceA)
        End If
        ' SelectionChanged is raised synchronously above. Unless a handler sets CurrentTrace
        ' before returning, a graph with no selection reaches UnselectedTraceSave and throws.
        If Me.DragMode = enumDragMode.SelectTrace Then Exit Sub
        ' If a trace is selected, do some work saving the scales for each trace.
        UnselectedTraceSave()


    End Sub
    ''' <summary>
    ''' Handles when the user releases the mouse button on the trace
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_MouseUpEvent(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_MouseUpEvent) Handles AxCWGraph1.MouseUpEvent
        ' This restores the unselected trace's Y range saved on mouse down, undoing whatever the
        ' drag did to it.
        If Me.DragMode = enumDragMode.SelectTrace Then Exit Sub
        UnselectedTraceRecall()

        'When Panning, sync both graph settings with the form and snap the edges onto data
        ODADisp(GraphNumber).GetNewValuesFromUcGraph()

        Dim YAxisType As ODAGraph.eAxisType
        If CurrentTrace = Trace.TraceA Then
            YAxisType = ODAGraph.eAxisType.LeftYAxis
        ElseIf CurrentTrace = Trace.TraceB Then
            YAxisType = ODAGraph.eAxisType.RightYAxis
        End If
        ' Only the axes the drag mode could have changed are snapped. The Y snap uses the selected
        ' trace's axis.
        Select Case Me.DragMode
            Case enumDragMode.Pan
                ODADisp(GraphNumber).SnapScales(ODAGraph.eAxisType.XAxis)
                ODADisp(GraphNumber).SnapScales(YAxisType)
            Case enumDragMode.ZoomX
                ODADisp(GraphNumber).SnapScales(ODAGraph.eAxisType.XAxis)
            Case enumDragMode.ZoomXY
                ODADisp(GraphNumber).SnapScales(ODAGraph.eAxisType.XAxis)
                ODADisp(GraphNumber).SnapScales(YAxisType)
            Case enumDragMode.ZoomY
                ODADisp(GraphNumber).SnapScales(YAxisType)
        End Select

        ' Only the scale panel currently shown is refreshed from the new settings.
        If UIManager.CurrentPanel = DisplayUI.PanelName.dispXScale Then
            MainForm.UcXScale1.FetchValuesFromODADisp()
        ElseIf UIManager.CurrentPanel = DisplayUI.PanelName.dispYScale Then
            MainForm.UcYScale1.FetchValuesFromODADisp()
        End If
    End Sub

    ''' <summary>
    ''' Handles when the user moves the mouse over the plot area - used to change the pointer icon
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_PlotAreaMouseMove(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_PlotAreaMouseMoveEvent) Handles AxCWGraph1.PlotAreaMouseMove
        UpdateMousePointerIcon()
    End Sub

    ''' <summary>
    ''' Handles when the user releases the mouse button on a cursor
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AxCWGraph1_CursorMouseUp(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWGraphEvents_CursorMouseUpEvent) Handles AxCWGraph1.CursorMouseUp

    End Sub
#End Region

    Private Sub UnselectedTraceSave()
        Dim UnselectedTrace As Trace
        Dim TraceIndex As Integer
        If m_CurrentTrace = Trace.TraceA Then
            UnselectedTrace = Trace.TraceB
            TraceIndex = 3
        ElseIf m_CurrentTrace = Trace.TraceB Then
            UnselectedTrace = Trace.TraceA
            TraceIndex = 2
        Else
            ' This is called on mouse down and mouse up outside SelectTrace mode. With no trace
            ' selected it throws back to the mouse handler.
            Throw New ArgumentException("Can't call unselectedTraceSave/Recall on a graph without an active trace")
        End If
        ' TraceIndex here is an axis index: with trace A selected the right axis (3) is saved, and
        ' with trace B the left axis (2).
        UnselectedTraceYMin = AxCWGraph1.Axes.Item(TraceIndex).Minimum
        UnselectedTraceYMax = AxCWGraph1.Axes.Item(TraceIndex).Maximum

        If Me.AxCWGraph1.TrackMode = CWUIControlsLib.CWGraphTrackModes.CWGraphTrackHandDrag Then
            ' During a hand drag the unselected axis labels take the background colour, and its
            ' plots and the reference line are hidden, so only the dragged trace appears to move.
            ' UnselectedTraceRecall undoes all three.
            AxCWGraph1.Axes.Item(TraceIndex).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrBackGroundActive))
            DisplayTrace(UnselectedTrace, TraceType.All, False)
            AxCWGraph1.Plots.Item(1).Visible = False

        End If
    End Sub

    Private Sub UnselectedTraceRecall()
        Dim UnselectedTrace As Trace
        Dim TraceIndex As Integer
        If m_CurrentTrace = Trace.TraceA Then
            UnselectedTrace = Trace.TraceB
            TraceIndex = 3
        ElseIf m_CurrentTrace = Trace.TraceB Then
            UnselectedTrace = Trace.TraceA
            TraceIndex = 2
        Else
            Throw New ArgumentException("Can't call unselectedTraceSave/Recall on a graph without an active trace")
        End If

        ' This puts back the range saved on mouse down. Save and recall pick the axis from
        ' CurrentTrace, so the selection must not change during a drag.
        AxCWGraph1.Axes.Item(TraceIndex).Minimum = UnselectedTraceYMin
        AxCWGraph1.Axes.Item(TraceIndex).Maximum = UnselectedTraceYMax
        If Me.AxCWGraph1.TrackMode = CWUIControlsLib.CWGraphTrackModes.CWGraphTrackHandDrag Then
            ' Erase the unselected data on the graph and set its color to the
            ' standard version
            ' to possibly dimmed out when a smooth or curve fit is on.
            If UnselectedTrace = Trace.TraceA Then
                RefreshPlot(eTraceLetter.TraceA, False, False)
            ElseIf UnselectedTrace = Trace.TraceB Then
                RefreshPlot(eTraceLetter.TraceB, False, False)
            End If
            ' Restore the axis label color and redraw the reference line
            AxCWGraph1.Axes.Item(TraceIndex).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(clrInActiveAxisLabelActiveGraph))
            ' The reference line hidden on save is shown again.
            AxCWGraph1.Plots.Item(1).Visible = True

        End If
        ' A drag may move axis 4 too; resetting it keeps the reference line on its division.
        AxCWGraph1.Axes.Item(4).SetMinMax(0, 10)

    End Sub


    ' TRACE_POINTER_ICON should only be used when the Panning method of moving data is selected
    '*******************************************************************************
#Region "Change Graph Pointer Response Object Checks"

    Private Sub InitMousePointerIcons()
        Dim sIconPath As String = AppInitialPath & "\RunTimeImages\Cursors\"
        ' Cursor files load from RunTimeImages under AppInitialPath, and a missing file throws out
        ' of Load.
        m_CurZoomXY = New Windows.Forms.Cursor(sIconPath & "CursorMagnifierWindow.cur")
        m_CurZoomX = New Windows.Forms.Cursor(sIconPath & "CursorMagnifierHorizontal.cur")
        m_CurZoomY = New Windows.Forms.Cursor(sIconPath & "CursorMagnifierVertical.cur")
        m_CurPan = New Windows.Forms.Cursor(sIconPath & "CursorHand.cur")
    End Sub

    ''' <summary>
    ''' Change the mouse pointer cursor based upon which tool is selected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateMousePointerIcon()
        Try
            ' The pointer follows the main form's toolbar buttons, not DragMode, and the first
            ' pushed button in this order wins.
            If MainForm.tbtnZoomXY.Pushed Then
                GraphCursor = m_CurZoomXY
            ElseIf MainForm.tbtnZoomX.Pushed Then
                GraphCursor = m_CurZoomX
            ElseIf MainForm.tbtnZoomY.Pushed Then
                GraphCursor = m_CurZoomY
            ElseIf MainForm.tbtnPan.Pushed Then
                GraphCursor = m_CurPan
            Else
                GraphCursor = Cursors.Arrow
            End If
            Me.Cursor = GraphCursor

        Catch
            ' Any failure logs a warning and falls back to the arrow pointer.
            InstServer.LogStatus("Can't find selected toolbar button cursor.  Needed to determine icon", EventLogEntryType.Warning)
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#Region "Marker Annotations"
    ''' <summary>
    ''' Used after the marker cursor is moved (by user or by measobj) to reflect the x & Y coordinates at marker location on the trace.
    ''' also to update delta markers.  Markers are displayed using an annotation placed at the selected plot/cursor coordinates
    ''' </summary>
    ''' <remarks>
    ''' Increment cursor row numbers when modifying this to accomodate additional traces
    ''' <para>When moving markers, the location of the marker is not the same as the location of the cursor.  For instance,
    ''' the GD derived form Marker 2 - Marker 1 should be the same as the marker between.
    ''' Also, while CD markers are placed at the beginning of a sampleperiod, they should be displayed as if they were
    ''' in the middle.</para>
    ''' </remarks>
    Public Sub SyncAnnotationsWithMarkers(Optional ByVal FormatStringOnly As Boolean = False)

        ' Updates the annotations associated with the marker cursors to reflect
        ' the correct value and its coordinates - when plotting traces.

        ' set labels for the marker annotations in the correct place.
        If Not FormatStringOnly Then

            Try
                ' Visibility errors are logged and do not stop the caption update below.
                UpdateMarkerVisibility()
            Catch ex As Exception
                InstServer.LogStatus("Error Updating Markers - " & Me.Name, EventLogEntryType.Warning)

            End Try

        End If

        ' At this point, all of the markers should be placed appropriately.
        ' Now it is time to move all of the caption text 
        If ODADisp(GraphNumber)(0).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers Then
            ' FormatStringOnly skips only the visibility update. Captions refresh only for traces
            ' with default markers, so a trace with markers off keeps its last caption text.
            SyncSingleTraceAnnotationWithMarkers(eTraceLetter.TraceA)
        End If
        If ODADisp(GraphNumber)(1).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers Then
            SyncSingleTraceAnnotationWithMarkers(eTraceLetter.TraceB)
        End If

    End Sub
    ''' <summary>
    ''' Places the markers on the graph in the appropriate locations for a single trace, whether defined as
    ''' Trace A or Trace B.
    ''' </summary>
    ''' <param name="TraceLetter"></param>
    ''' <remarks></remarks>
    Private Sub SyncSingleTraceAnnotationWithMarkers(ByVal TraceLetter As eTraceLetter)

        Dim CursIndex As Integer
        Dim AnnotationIndex As Integer
        Dim CaptionIndex As Integer
        Dim PointIndex As Integer
        Dim XPosition As Double
        Dim YPosition As Double
        Dim XPosition2 As Double
        Dim YPosition2 As Double

        CursIndex = ConvertTraceMarkerToCursorIndex(TraceLetter, ODATrace.eMarkerName.Marker1)
        AnnotationIndex = ConvertTraceMarkerToAnnotationIndex(TraceLetter, ODATrace.eMarkerName.Marker1)
        CaptionIndex = ConvertTraceMarkerToAnnotationCaptionIndex(TraceLetter, ODATrace.eMarkerName.Marker1)

        ' Get the x and y values
        PointIndex = AxCWGraph1.Cursors.Item(CursIndex).PointIndex
        ' This keeps the marker image on the same snapped point as its cursor.
        AxCWGraph1.Annotations.Item(AnnotationIndex).PointIndex = PointIndex

        Try
            ' Missing data, or a cursor past the end of the data, shows 0, 0 rather than stopping
            ' the sync.
            XPosition = ConvertPointIndexToXValue(TraceLetter, PointIndex)
            YPosition = ConvertPointIndexToYValue(TraceLetter, PointIndex)
        Catch ex As Exception
            XPosition = 0
            YPosition = 0
        End Try
        ' Place the data on the cursor
        AxCWGraph1.Annotations.Item(CaptionIndex).Caption.Text = FormatCaptionText(XPosition, YPosition)

        'Proceed to do the same for Marker 2
        CursIndex = ConvertTraceMarkerToCursorIndex(TraceLetter, ODATrace.eMarkerName.Marker2)
        AnnotationIndex = ConvertTraceMarkerToAnnotationIndex(TraceLetter, ODATrace.eMarkerName.Marker2)
        CaptionIndex = ConvertTraceMarkerToAnnotationCaptionIndex(TraceLetter, ODATrace.eMarkerName.Marker2)

        ' Get the x and y values
        PointIndex = AxCWGraph1.Cursors.Item(CursIndex).PointIndex
        AxCWGraph1.Annotations.Item(AnnotationIndex).PointIndex = PointIndex

        Try
            ' Unlike marker 1 above, only ApplicationException is caught here; other exceptions
            ' propagate out of this method.
            XPosition2 = ConvertPointIndexToXValue(TraceLetter, PointIndex)
            YPosition2 = ConvertPointIndexToYValue(TraceLetter, PointIndex)
        Catch ex As ApplicationException
            XPosition2 = 0
            YPosition2 = 0
        End Try

        ' Place the data on the cursor
        AxCWGraph1.Annotations.Item(CaptionIndex).Caption.Text = FormatCaptionText(XPosition2, YPosition2)

        ' Calulate the marker delta - notice that the YDelta uses the y values from
        ' cursor locations
        If TraceLetter = eTraceLetter.TraceA Then
            ' The delta readout is marker 2 minus marker 1: markers at (1550, -3.2) and (1551.5,
            ' -3.0) give 1.5 and 0.2. Annotation 9 holds trace A's delta and annotation 10 holds
            ' trace B's.
            AxCWGraph1.Annotations.Item(9).Caption.Text = FormatCaptionText(XPosition2 - XPosition, YPosition2 - YPosition)
        Else
            AxCWGraph1.Annotations.Item(10).Caption.Text = FormatCaptionText(XPosition2 - XPosition, YPosition2 - YPosition)
        End If


        ' Update the form if this graph is selected.
        If ODADisp.ActiveTrace.TraceLetter = TraceLetter And _
                ODADisp.ActiveGraph.GraphNumber = GraphNumber And _
                UIManager.CurrentPanel = DisplayUI.PanelName.dispMarkerSetup Then
            MainForm.UcMarkerSetup1.SuppressEventsAndChangeMarkers(XPosition + 0.000001, XPosition2 + 0.000001)

        End If

    End Sub

#Region "Set Annotation Formatstring"
    ''' <summary>
    ''' Formats the string to be placed in the upper right corner of the graph to measure the marker coordinates on the screen.
    ''' Uses fewer decimal places when the graph is narrow.
    ''' </summary>
    ''' <param name="x">Value to be displayed</param>
    ''' <param name="y">Value to be displayed</param>
    ''' <returns></returns>
    ''' <remarks>Format String is generally "XXX.XXX,YYY.YYY"</remarks>
    Public Function FormatCaptionText(ByVal x As Double, ByVal y As Double) As String

        If AxCWGraph1.Width < 400 Then

            ' Below 400 pixels the readout drops to 3 and 2 decimals: (1550.1234, -3.456) shows
            ' "1550.123, -3.46" instead of "1550.1234, -3.4560".
            Return x.ToString("#0.000") & ", " & y.ToString("#0.00")
        Else
            Return x.ToString("#0.0000") & ", " & y.ToString("#0.0000")
        End If

    End Function
#End Region

    ''' <summary>
    ''' Attaches the marker cursors and marker images of a trace to either its analysis plot or its actual plot
    ''' </summary>
    ''' <param name="TraceLetter">Which trace</param>
    ''' <param name="AttachToAnalysis">True to attach to the analysis (smooth or curvefit) plot</param>
    ''' <remarks></remarks>
    Private Sub AttachMarkersToAnalysisTrace(ByVal TraceLetter As eTraceLetter, ByVal AttachToAnalysis As Boolean)
        ' Cursors and their images must move together. An image left on the other plot would sit
        ' at its cursor's point index on the wrong data.
        With AxCWGraph1
            If AttachToAnalysis Then
                If TraceLetter = eTraceLetter.TraceA Then
                    .Cursors.Item(2).Plot = .Plots.Item(5)
                    .Cursors.Item(3).Plot = .Plots.Item(5)
                    .Annotations.Item(1).Plot = .Plots.Item(5)
                    .Annotations.Item(2).Plot = .Plots.Item(5)
                Else
                    .Cursors.Item(4).Plot = .Plots.Item(9)
                    .Cursors.Item(5).Plot = .Plots.Item(9)
                    .Annotations.Item(3).Plot = .Plots.Item(9)
                    .Annotations.Item(4).Plot = .Plots.Item(9)
                End If
            Else
                If TraceLetter = eTraceLetter.TraceA Then
                    .Cursors.Item(2).Plot = .Plots.Item(4)
                    .Cursors.Item(3).Plot = .Plots.Item(4)
                    .Annotations.Item(1).Plot = .Plots.Item(4)
                    .Annotations.Item(2).Plot = .Plots.Item(4)
                Else
                    .Cursors.Item(4).Plot = .Plots.Item(8)
                    .Cursors.Item(5).Plot = .Plots.Item(8)
                    .Annotations.Item(3).Plot = .Plots.Item(8)
                    .Annotations.Item(4).Plot = .Plots.Item(8)
                End If
            End If
        End With
    End Sub

#End Region

#Region "Trace Data"
    ''' <summary>
    ''' Converts CD data into the CD coefficient by dividing by the device length (in km)
    ''' </summary>
    ''' <param name="CD_Data">CD trace data</param>
    ''' <param name="DeviceLength">Length of the device, must be positive</param>
    ''' <returns>A new array holding the CD coefficient</returns>
    ''' <remarks></remarks>
    Private Function ConvertCDtoCDCoeff(ByVal CD_Data() As Double, ByVal DeviceLength As Double) As Double()
        ' The clone is taken before the checks, so a Nothing array fails here with a
        ' NullReferenceException rather than with the messages below. The caller's handling turns
        ' either case into its no-data result.
        Dim CDCoeff() As Double = CD_Data.Clone
        If DeviceLength <= 0 Then Throw New ApplicationException("Calculating the CD Coefficient requires a positive non-zero value for Device Length")
        If CD_Data.Length = 0 Then Throw New ApplicationException("Calculating the CD Coefficient at least one value in the CD trace")

        Dim i As Integer
        For i = 0 To UBound(CDCoeff)
            ' The divisor is DeviceLength / 1000, so a length of 25000 divides every point by 25.
            ' The positive-length check above keeps this from dividing by zero.
            CDCoeff(i) = CDCoeff(i) / (DeviceLength / 1000)
        Next
        Return CDCoeff
    End Function

    ''' <summary>
    ''' Gets a copy of the measured data displayed by a trace of this graph
    ''' </summary>
    ''' <param name="Trace">Which trace</param>
    ''' <returns>The data array, or Nothing if no data exists</returns>
    ''' <remarks>CD can be derived from a GD analysis trace selected as its source</remarks>
    Public Function GetDataForGraph(ByVal Trace As eTraceLetter) As Double()
        Dim TraceIndex As Integer
        If Trace = eTraceLetter.TraceA Then TraceIndex = 0 Else TraceIndex = 1

        ' This returns Nothing without logging when a NullReferenceException occurs or the
        ' measurement type is None. Any other error is logged and also returns Nothing. Returned
        ' arrays are clones, so callers may change them freely.
        Try
            Select Case ODADisp(GraphNumber)(TraceIndex).MeasurementType
                Case eMeasurementType.CD
                    Dim CDData() As Double
                    Dim DeviceLength As Double
                    If ODADisp(GraphNumber)(TraceIndex).Port = eODAPort.Port1 Then
                        CDData = InstServer.MeasState.MeasurementObj.Results.Port1.CD.RawData.Clone
                        DeviceLength = UIManager.DeviceLengthForCalculations(eODAPort.Port1)
                    Else
                        CDData = InstServer.MeasState.MeasurementObj.Results.Port2.CD.RawData.Clone
                        DeviceLength = UIManager.DeviceLengthForCalculations(eODAPort.Port2)
                    End If

                    Dim Analysis As ODAAnalysisData = InstServer.MeasState.MeasurementObj.Results.AnalysisData
                    Dim GDSource As Integer = ODADisp(GraphNumber)(TraceIndex).GDSourceForCD
                    ' This call may clear the stored source selection as a side effect.
                    GDSource = ValidateGDSource(GDSource)
                    ' Derived CD is used only when a valid analysis source exists and the engine
                    ' is idle or dispersion is fixed; otherwise the measured CD is shown. And
                    ' evaluates every operand, so EngineState and the settings are read even when
                    ' GDSource is -1.
                    If GDSource > -1 And (InstServer.EngineState = enumEngineState.Idle Or InstServer.MeasState.MeasurementObj.Settings.DispersionMode = eDispersionMode.Fixed) Then
                        ' Derive CD from the slope of the selected GD analysis trace
                        Dim GDData() As Double
                        Select Case GDSource
                            Case 0
                                GDData = Analysis.Graph(0).Trace(0).Data
                            Case 1
                                GDData = Analysis.Graph(0).Trace(1).Data
                            Case 2
                                GDData = Analysis.Graph(1).Trace(0).Data
                            Case 3
                                GDData = Analysis.Graph(1).Trace(1).Data
                            Case 4
                                GDData = Analysis.Graph(2).Trace(0).Data
                            Case 5
                                GDData = Analysis.Graph(2).Trace(1).Data
                            Case 6
                                GDData = Analysis.Graph(3).Trace(0).Data
                            Case 7
                                GDData = Analysis.Graph(3).Trace(1).Data
                            Case Else
                                Throw New ApplicationException("Error getting GD Source data for CD calculation")
                        End Select

                        ' This is the spacing between GD points across the full sweep: a span of
                        ' 40 with 401 points gives 40 / 400 = 0.1. A single-point array makes
                        ' UBound 0 and the step infinite, and the loop below then does nothing.
                        Dim XStep As Double = (InstServer.MeasState.MeasurementObj.Results.XStop - InstServer.MeasState.MeasurementObj.Results.XStart) / UBound(GDData)
                        Dim n As Integer
                        ' This is a forward difference: CD(n) is the slope from GD point n to n +
                        ' 1. For example, GD 10.0 then 10.3 with a step of 0.1 gives 3.0. The last
                        ' CD point has no successor and keeps its measured value. CDData needs at
                        ' least UBound(GDData) points.
                        For n = 0 To UBound(GDData) - 1
                            CDData(n) = (GDData(n + 1) - GDData(n)) / XStep
                        Next
                    End If

                    Try
                        ' Any failure while converting, including the checks in
                        ' ConvertCDtoCDCoeff, is rethrown as NullReferenceException so the outer
                        ' handler treats it as missing data and does not log it.
                        If ODADisp(GraphNumber)(TraceIndex).ConvertToCDCoeff Then
                            Return ConvertCDtoCDCoeff(CDData, DeviceLength)
                        Else
                            Return CDData
                        End If
                    Catch ex As Exception
                        Throw New NullReferenceException("No CD data exists")
                    End Try

                Case eMeasurementType.IL
                    If ODADisp(GraphNumber)(TraceIndex).Port = eODAPort.Port1 Then
                        Return InstServer.MeasState.MeasurementObj.Results.Port1.Gain.RawData.Clone
                    Else
                        Return InstServer.MeasState.MeasurementObj.Results.Port2.Gain.RawData.Clone
                    End If

                Case eMeasurementType.GD
                    If ODADisp(GraphNumber)(TraceIndex).Port = eODAPort.Port1 Then
                        Return InstServer.MeasState.MeasurementObj.Results.Port1.GD.RawData.Clone
                    Else
                        Return InstServer.MeasState.MeasurementObj.Results.Port2.GD.RawData.Clone
                    End If

                Case eMeasurementType.PDL
                    If ODADisp(GraphNumber)(TraceIndex).Port = eODAPort.Port1 Then
                        Return InstServer.MeasState.MeasurementObj.Results.Port1.PDL.RawData.Clone
                    Else
                        Return InstServer.MeasState.MeasurementObj.Results.Port2.PDL.RawData.Clone
                    End If

                Case eMeasurementType.PMD
                    If ODADisp(GraphNumber)(TraceIndex).Port = eODAPort.Port1 Then
                        Return InstServer.MeasState.MeasurementObj.Results.Port1.PMD.RawData.Clone
                    Else
                        Return InstServer.MeasState.MeasurementObj.Results.Port2.PMD.RawData.Clone
                    End If
            End Select

        Catch ex As NullReferenceException
            ' No data exists for this trace
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error retrieving data for " & ConvertTraceIndexToTextDescription(GraphNumber, TraceIndex), ex.ToString, True, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks that the GD source selected for a CD calculation is an analysis trace
    ''' </summary>
    ''' <param name="GDSource">Index of the source trace (graph * 2 + trace), -1 for none</param>
    ''' <returns>The source index, or -1 if it can't be used</returns>
    ''' <remarks></remarks>
    Private Function ValidateGDSource(ByVal GDSource As Integer) As Object
        ' GDSource packs graph and trace as graph * 2 + trace, in the same order as the Select in
        ' GetDataForGraph. CInt rounds halves to even, so the 0.01 stops odd values from rounding
        ' up. For example, 3 gives 1.49, so graph 1 and trace 3 Mod 2 = 1, where a plain 3 / 2 =
        ' 1.5 would round to graph 2. For -1 both parts are computed before the check below but
        ' are never used.
        Dim SourceGraph As Integer = CInt(GDSource / 2 - 0.01)
        Dim SourceTrace As Integer = GDSource Mod 2
        If GDSource = -1 Then
            Return -1
        ElseIf ODADisp(SourceGraph)(SourceTrace).TraceMode = ODATrace.eTraceMode.Actual Then
            ' An actual-mode trace has no analysis data to differentiate, so the selection on the
            ' indexed trace is cleared and -1 is returned, and the caller keeps the measured CD.
            ODADisp(SourceGraph)(SourceTrace).GDSourceForCD = -1
            Return -1
        Else
            Return GDSource
        End If
    End Function
#End Region

#Region "Marker Visibility"
    ''' <summary>
    ''' Shows or hides the marker images according to the marker mode of each trace
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateMarkerVisibility()
        ' Marker modes other than Off and DefaultMarkers leave the images as they are.
        Select Case ODADisp(GraphNumber)(0).MarkerMode
            Case ODATrace.eMarkerMode.Off
                ShowAnnotation(1, False)
                ShowAnnotation(2, False)
            Case ODATrace.eMarkerMode.DefaultMarkers
                ShowAnnotation(1, True)
                ShowAnnotation(2, True)
        End Select

        Select Case ODADisp(GraphNumber)(1).MarkerMode
            Case ODATrace.eMarkerMode.Off
                ShowAnnotation(3, False)
                ShowAnnotation(4, False)
            Case ODATrace.eMarkerMode.DefaultMarkers
                ShowAnnotation(3, True)
                ShowAnnotation(4, True)
        End Select
    End Sub

    Private Sub ShowAnnotation(ByVal AnnotationIndex As Integer, ByVal Visible As Boolean)
        If Visible Then
            ' Showing restores the image shape with a 25 × 25 extent; hiding switches the shape to
            ' a rectangle instead of using a Visible flag.
            AxCWGraph1.Annotations.Item(AnnotationIndex).Shape.Type = CWShapeTypes.CWShapeImage
            Dim XCoordinates() As Double = {0, 25}
            Dim YCoordinates() As Double = {0, 25}
            AxCWGraph1.Annotations.Item(AnnotationIndex).Shape.SetCoordinates(XCoordinates, YCoordinates)
        Else
            AxCWGraph1.Annotations.Item(AnnotationIndex).Shape.Type = CWShapeTypes.CWShapeRectangle
        End If
    End Sub
#End Region

#Region "Y Axis Scaling"
    ''' <summary>
    ''' Rescales both Y axes from the reference levels and scales of the active graph's traces
    ''' </summary>
    ''' <param name="RLPosition">Division of the reference level</param>
    ''' <remarks></remarks>
    Public Sub UpdateY(ByVal RLPosition As Integer)
        ' An even value puts the active trace on the primary axis and the graph's index-1 trace on
        ' the secondary; an odd value reverses this. Both axes use the same RLPosition, so their
        ' reference divisions line up.
        Dim TraceIndex As Integer = ODADisp.CurrentTrace Mod 2
        If TraceIndex = 0 Then
            UpdateY(YAxis.Primary, ODADisp.ActiveTrace.ReferenceLevel, RLPosition, ODADisp.ActiveTrace.UnitsPerDivision)
            UpdateY(YAxis.Secondary, ODADisp.ActiveGraph(TraceIndex + 1).ReferenceLevel, RLPosition, ODADisp.ActiveGraph(TraceIndex + 1).UnitsPerDivision)
        Else
            UpdateY(YAxis.Secondary, ODADisp.ActiveTrace.ReferenceLevel, RLPosition, ODADisp.ActiveTrace.UnitsPerDivision)
            UpdateY(YAxis.Primary, ODADisp.ActiveGraph(TraceIndex - 1).ReferenceLevel, RLPosition, ODADisp.ActiveGraph(TraceIndex - 1).UnitsPerDivision)
        End If
    End Sub

    ''' <summary>
    ''' Rescales one Y axis from a reference level and a scale
    ''' </summary>
    ''' <param name="Axis">Primary (left) or secondary (right) axis</param>
    ''' <param name="RL">Reference level</param>
    ''' <param name="RLPosition">Division of the reference level</param>
    ''' <param name="UnitsPerDiv">Scale in units per division</param>
    ''' <remarks></remarks>
    Public Sub UpdateY(ByVal Axis As YAxis, ByVal RL As Double, ByVal RLPosition As Integer, ByVal UnitsPerDiv As Double)
        Try
            ' The argument is replaced by the current graph's stored position whenever this read
            ' succeeds; the passed value is used only when the read throws.
            RLPosition = ODADisp(ODADisp.CurrentGraph).ReferenceLevelPosition
        Catch ex As Exception
            Console.WriteLine("Can't get rl pos from server yet")
        End Try

        Try
            Dim PlotIndex As Integer
            Dim AxisIndex As Integer
            If Axis = YAxis.Primary Then
                PlotIndex = 4
                AxisIndex = 2
            Else
                PlotIndex = 8
                AxisIndex = 3
            End If

            Dim XValues(1) As Double
            Dim YValues(1) As Double
            XValues(0) = AxCWGraph1.Axes.Item(1).Minimum
            XValues(1) = AxCWGraph1.Axes.Item(1).Maximum
            YValues(0) = RL
            YValues(1) = YValues(0)

            Me.SuspendLayout()
            ' The axis spans ten divisions placed around the reference level. For example, RL -10
            ' at position 5 with 2 per division gives a minimum of -20 and a maximum of 0. The ten
            ' divisions match reference axis 4 (0 to 10), so the dashed line at division
            ' RLPosition lands on RL.
            AxCWGraph1.Axes.Item(AxisIndex).Minimum = RL - RLPosition * UnitsPerDiv
            AxCWGraph1.Axes.Item(AxisIndex).Maximum = CDbl(AxCWGraph1.Axes.Item(AxisIndex).Minimum) + 10 * UnitsPerDiv
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Me.ResumeLayout()
    End Sub
#End Region

#Region "Trace Visibility"
    ''' <summary>
    ''' Shows or hides the plots that make up a trace
    ''' </summary>
    ''' <param name="Trace">Which trace</param>
    ''' <param name="TraceType">Which part of the trace</param>
    ''' <param name="Visible">True to show</param>
    ''' <remarks></remarks>
    Public Sub DisplayTrace(ByVal Trace As Trace, ByVal TraceType As TraceType, ByVal Visible As Boolean)
        Select Case TraceType
            Case TraceType.All
                DisplayTrace(Trace, TraceType.Actual, Visible)
                DisplayTrace(Trace, TraceType.Smooth, Visible)
                DisplayTrace(Trace, TraceType.CurveFit, Visible)
                Exit Sub
            Case TraceType.Actual

            Case TraceType.Smooth, TraceType.CurveFit
                If Trace = Trace.TraceA Then
                    AxCWGraph1.Plots.Item(5).Visible = Visible
                ElseIf Trace = Trace.TraceB Then
                    AxCWGraph1.Plots.Item(9).Visible = Visible
                End If
            Case TraceType.ReferenceLine

        End Select

        Select Case Trace
            Case Trace.TraceA
                AxCWGraph1.Plots.Item(4).Visible = Visible
            Case Trace.TraceB
                AxCWGraph1.Plots.Item(8).Visible = Visible
        End Select
    End Sub

    ''' <summary>
    ''' Clears all data from the graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearData()
        AxCWGraph1.ClearData()
        m_TraceAFirstPoint = True
        m_TraceBFirstPoint = True
    End Sub
#End Region

#Region "Index Conversions"
    Private Function ConvertTraceMarkerToCursorIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        ' The cursor map is: A marker 1 = 2, A marker 2 = 3, B marker 1 = 4, B marker 2 = 5, with
        ' cursor 1 as the progress line. Any letter other than TraceA maps to B, and any marker
        ' other than Marker1 maps to marker 2.
        If TraceLetter = eTraceLetter.TraceA Then
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 2
            Else
                Return 3
            End If
        Else
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 4
            Else
                Return 5
            End If
        End If
    End Function

    ''' <summary>
    ''' Image annotations 1–4 follow the same order as cursors 2–5.
    ''' </summary>
    Private Function ConvertTraceMarkerToAnnotationIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        If TraceLetter = eTraceLetter.TraceA Then
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 1
            Else
                Return 2
            End If
        Else
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 3
            Else
                Return 4
            End If
        End If
    End Function

    ''' <summary>
    ''' Caption annotations 5 and 6 sit in the left column for trace A, and 7 and 8 are
    ''' right-aligned for trace B.
    ''' </summary>
    Private Function ConvertTraceMarkerToAnnotationCaptionIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        If TraceLetter = eTraceLetter.TraceA Then
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 5
            Else
                Return 6
            End If
        Else
            If MarkerName = ODATrace.eMarkerName.Marker1 Then
                Return 7
            Else
                Return 8
            End If
        End If
    End Function

    Private Function ConvertAxisTypeToAxisIndex(ByVal AxisType As ODAGraph.eAxisType) As Integer
        Select Case AxisType
            Case ODAGraph.eAxisType.XAxis
                Return 1
            Case ODAGraph.eAxisType.LeftYAxis
                Return 2
            Case ODAGraph.eAxisType.RightYAxis
                Return 3
            Case Else
                ' Any other axis type logs an error and returns 0.
                InstServer.LogStatus("User Interface Graph Error: Invalid Axis Type", EventLogEntryType.Error)
        End Select
    End Function
#End Region

#Region "Axis Get/Set Routines"
    ''' <summary>
    ''' Gets the minimum and maximum of an axis
    ''' </summary>
    ''' <param name="AxisType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAxisRange(ByVal AxisType As ODAGraph.eAxisType) As ODAGraph.AxisEndPoints
        Try
            ' On error this logs and returns a zeroed AxisEndPoints.
            Dim AxisIndex As Integer = ConvertAxisTypeToAxisIndex(AxisType)
            Dim EndPoints As ODAGraph.AxisEndPoints
            EndPoints.MinValue = AxCWGraph1.Axes.Item(AxisIndex).Minimum
            EndPoints.MaxValue = AxCWGraph1.Axes.Item(AxisIndex).Maximum
            Return EndPoints
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
            Exit Function
        End Try
    End Function

    Public Sub SetAxisEndPoints(ByVal AxisType As ODAGraph.eAxisType, ByVal MinimumValue As Double, ByVal MaximumValue As Double)
        Dim AxisIndex As Integer
        Try
            AxisIndex = ConvertAxisTypeToAxisIndex(AxisType)
            AxCWGraph1.Axes.Item(AxisIndex).SetMinMax(MinimumValue, MaximumValue)
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    Public Sub SetAxisEndPoint(ByVal AxisType As ODAGraph.eAxisType, ByVal Value As Double, ByVal EndPoint As ODAGraph.eAxisEndPoint)
        Dim AxisIndex As Integer
        Try
            AxisIndex = ConvertAxisTypeToAxisIndex(AxisType)
            If EndPoint = ODAGraph.eAxisEndPoint.Maximum Then
                AxCWGraph1.Axes.Item(AxisIndex).Maximum = Value
            Else
                AxCWGraph1.Axes.Item(AxisIndex).Minimum = Value
            End If
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    Public Sub SetAxisLabelFormatString(ByVal AxisType As ODAGraph.eAxisType, ByVal FormatString As String)
        Try
            Dim AxisIndex As Integer = ConvertAxisTypeToAxisIndex(AxisType)
            AxCWGraph1.Axes.Item(AxisIndex).FormatString = FormatString
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    Public Sub SetAxisLabelWidths(ByVal AxisType As ODAGraph.eAxisType, ByVal WidthInCharacters As Integer)
        Try
            Dim AxisIndex As Integer = ConvertAxisTypeToAxisIndex(AxisType)
            AxCWGraph1.Axes.Item(AxisIndex).Labels.Width = WidthInCharacters
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the label text above a trace and refreshes its plot
    ''' </summary>
    ''' <param name="txtLabel"></param>
    ''' <param name="traceLetter"></param>
    ''' <remarks></remarks>
    Public Sub UpdateTraceLabels(ByVal txtLabel As String, ByVal traceLetter As eTraceLetter)
        If traceLetter = eTraceLetter.TraceA Then
            lblTrace1.Text = txtLabel
        Else
            lblTrace2.Text = txtLabel
        End If

        Try
            RefreshPlot(traceLetter, False, False)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "ucODAGraph: Error changing trace A properties", ex.ToString, True, True)
        End Try
        Me.Invalidate()
    End Sub
#End Region


#Region "Marker Location Get/Set Routines"
    ''' <summary>
    ''' Gets marker X values/ or other points in designated data array
    ''' </summary>
    ''' <param name="TraceLetter">which trace is being given, TraceA or TraceB</param>
    ''' <param name="MarkerName">Designates which marker on the designated trace (1 or 2)</param>
    ''' <returns>a point index value, or z</returns>
    ''' <remarks></remarks>
    Public Function GetMarkerPointIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        Try
            Dim CursorIndex As Integer
            CursorIndex = ConvertTraceMarkerToCursorIndex(TraceLetter, MarkerName)
            Return AxCWGraph1.Cursors.Item(CursorIndex).PointIndex
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
            ' On error this returns 0, which is the first point.
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Gets the X value for an active marker on the passed trace
    ''' </summary>
    ''' <param name="TraceLetter"></param>
    ''' <param name="MarkerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMarkerX(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Object
        Dim MarkerPointIndex As Integer = GetMarkerPointIndex(TraceLetter, MarkerName)
        Return ConvertPointIndexToXValue(TraceLetter, MarkerPointIndex)
    End Function

    ''' <summary>
    ''' Gets the Y value for an active marker on the passed trace
    ''' </summary>
    ''' <param name="TraceLetter"></param>
    ''' <param name="MarkerName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMarkerY(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName) As Object
        Dim MarkerPointIndex As Integer = GetMarkerPointIndex(TraceLetter, MarkerName)
        ' This throws ApplicationException when the trace has no data or the marker lies outside
        ' it.
        Return ConvertPointIndexToYValue(TraceLetter, MarkerPointIndex)
    End Function

    ''' <summary>
    ''' Gets the x value for the plotted points at a given trace location.
    ''' </summary>
    ''' <param name="TraceLetter">ODACoomonEnum - TraceA Or TraceB</param>
    ''' <param name="PointIndex">Integer - Relative to the instrumentObject basedata array index</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertPointIndexToXValue(ByVal TraceLetter As eTraceLetter, ByVal PointIndex As Integer) As Double
        ' GD Needs to converted to the xvalue of Xstart + point index value, + 1/2 increment.
        If PointIndex = -1 Then PointIndex = 0
        ' A cursor with no point reports -1, which is read here as the first point.
        Dim XStart As Double, IncValue As Double

        With InstServer.MeasState.MeasurementObj.Results
            XStart = .XStart
            IncValue = .XIncrement
        End With

        ' Add a half extra increment if CD is displayed - this is just so that it will go on the
        ' average point rather than the start.
        If GetMeasType(TraceLetter) = eMeasurementType.CD Then
            ' CD points sit mid-interval, so their positions shift by half an increment.
            ' ConvertXValueToPointIndex applies the same shift so that it stays the exact inverse.
            XStart += IncValue / 2
        End If

        ' Point i sits at XStart + i * XIncrement. With XStart 1530 and an increment of 0.1, point
        ' 10 is at 1531.0, or at 1531.05 for CD after the half step.
        Return XStart + (PointIndex * IncValue)
    End Function

    ''' <summary>
    ''' Gets the y value for the plotted points at a given trace location.
    ''' </summary>
    ''' <param name="TraceLetter">ODACoomonEnum - TraceA Or TraceB</param>
    ''' <param name="PointIndex">Integer - Relative to the instrumentObject basedata array index</param>
    ''' <returns></returns>
    ''' <remarks>Throws an error when the data is a null object or if the index describes a point outside of the array</remarks>
    Private Function ConvertPointIndexToYValue(ByVal TraceLetter As eTraceLetter, ByVal PointIndex As Integer) As Double
        ' Gets the scope yvalue for the passed axis at the passed point index. Includes Actual and analysis plots
        Dim PlotData() As Double

        ' Get the y value based on which trace is requested. Throws an error if the trace data is null.
        If ODADisp(GraphNumber)(TraceLetter).TraceMode = ODATrace.eTraceMode.Actual Then
            ' The mode lookup above indexes the graph by TraceLetter directly, while other methods
            ' map TraceA and TraceB to 0 and 1 explicitly, so both must reach the same entry.
            ' Actual mode reads measured data; any other mode reads this graph's analysis trace.
            PlotData = GetDataForGraph(TraceLetter)
        Else
            PlotData = InstServer.MeasState.MeasurementObj.Results.AnalysisData.Graph(GraphNumber).Trace(TraceLetter).Data
        End If
        If PlotData Is Nothing Then Throw New ApplicationException("ConvertPointIndexToYValue: Requested a point from an null array.")

        ' Both a Nothing array and an out-of-range index throw ApplicationException, which the
        ' marker sync turns into a 0, 0 readout.
        If (PointIndex < LBound(PlotData)) Or (PointIndex > UBound(PlotData)) Then
            Throw New ApplicationException("ConvertPointIndexToYValue: Requested an invalid point.")
        End If
        Return PlotData(PointIndex)

    End Function

    ''' <summary>
    ''' Converts from an XValue to a point index (used for calculating marker locations in arrays)
    ''' </summary>
    ''' <param name="traceLetter">Which trace is being referenced</param>
    ''' <param name="XValue">Value to be converted to an index</param>
    ''' <returns>An integer for use as an index into the data array - index can be out of bounds</returns>
    ''' <remarks></remarks>
    Private Function ConvertXValueToPointIndex(ByVal TraceLetter As eTraceLetter, ByVal XValue As Double) As Integer
        Dim XStart As Double, IncValue As Double

        Try
            With InstServer.MeasState.MeasurementObj.Results
                XStart = .XStart
                IncValue = .XIncrement
            End With
            Dim i As Double


            If GetMeasType(TraceLetter) = eMeasurementType.CD Then
                XStart += IncValue / 2
            End If
            ' This is the inverse of ConvertPointIndexToXValue. A CD x of 1531.05 with XStart 1530
            ' and step 0.1 gives (1531.05 - 1530.05) / 0.1 = 10. Math.Round sends halves to even,
            ' and the result may be negative or past the last point; SetMarkerPointIndex clamps
            ' only the negative side.
            i = Math.Round((XValue - XStart) / IncValue)

            Return i
        Catch ex As Exception
            ' Any error gives point 0. A zero increment makes the quotient infinite or NaN, and
            ' its conversion to Integer on return overflows and also ends up here.
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Sets the Point Index for a cursor using the cursor index and measured number of points into the data
    ''' </summary>
    ''' <param name="TraceLetter">Which Trace</param>
    ''' <param name="MarkerName">Which Marker</param>
    ''' <param name="PointIndex">Where on the data array to look</param>
    ''' <remarks></remarks>
    Public Sub SetMarkerPointIndex(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName, ByVal PointIndex As Integer)
        ' Adjust point index - make sure no negaitive points are in the scope.

        Try
            ' Only the lower bound is clamped. The caption sync that follows reads the new
            ' position.
            If PointIndex < 0 Then PointIndex = 0

            Dim CursorIndex As Integer
            CursorIndex = ConvertTraceMarkerToCursorIndex(TraceLetter, MarkerName)
            AxCWGraph1.Cursors.Item(CursorIndex).PointIndex = PointIndex
            SyncSingleTraceAnnotationWithMarkers(TraceLetter)
        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the point index for a trace via its X axis coordinate
    ''' </summary>
    ''' <param name="TraceLetter"></param>
    ''' <param name="MarkerName"></param>
    ''' <param name="XPosition"></param>
    ''' <remarks></remarks>
    Public Sub SetMarkerXPosition(ByVal TraceLetter As eTraceLetter, ByVal MarkerName As ODATrace.eMarkerName, ByVal XPosition As Double)
        Try
            Dim CursorIndex As Integer
            CursorIndex = ConvertTraceMarkerToCursorIndex(TraceLetter, MarkerName)
            ' X values between points round to the nearest point.
            Dim PointIndex As Integer = ConvertXValueToPointIndex(TraceLetter, XPosition)
            SetMarkerPointIndex(TraceLetter, MarkerName, PointIndex)


        Catch ex As Exception
            InstServer.LogStatus("User Interface Graph Error: " & ex.ToString, EventLogEntryType.Error)
            Exit Sub
        End Try

    End Sub

    Public Shared Function ConvertTraceIndexToTextDescription(ByVal GraphNum As Integer, ByVal TraceNum As Integer) As String
        Dim sSuffix As String
        ' Trace numbers other than 0 and 1 leave the prefix Nothing, which concatenates as empty.
        ' Graph numbers outside 0–3 return Nothing.
        Select Case TraceNum
            Case 0
                sSuffix = "Trace A of "
            Case 1
                sSuffix = "Trace B of "
        End Select
        ' Graph order is 0 upper left, 1 lower left, 2 upper right, 3 lower right.
        Select Case GraphNum
            Case 0
                Return sSuffix & "Upper Left Graph"
            Case 1
                Return sSuffix & "Lower Left Graph"
            Case 2
                Return sSuffix & "Upper Right Graph"
            Case 3
                Return sSuffix & "Lower Right Graph"
        End Select
    End Function
#End Region


End Class
