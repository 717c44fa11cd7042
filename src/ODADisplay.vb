Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports System.Runtime.InteropServices
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

#Region " Class ODADisplay "

''' <summary>
''' ODADisplay holds four ODAGraph objects with two traces each. A trace index 0-7 is 2 * graph +
''' trace within the graph.
''' </summary>
<Serializable()> _
Public Class ODADisplay

#Region " Global variables  "

    Private m_LayoutMode As InstrumentObjects.ODACommon.eLayoutMode = InstrumentObjects.ODACommon.eLayoutMode.eFull
    ''' <summary>
    ''' Index 0 to 3. The constructor fills every slot, and every loop in this class dereferences
    ''' all four.
    ''' </summary>
    Private m_Graph(3) As ODAGraph 'There are 4 graphs, each of which have 2 traces

    Private m_CurrentTrace As Integer = -1
    Private m_AutoscaleDuringMeasurement As Boolean = True
    Private m_CurveFitBetweenMarkers As Boolean = False

    Private m_AxisSnapVertical As eSnapMode = eSnapMode.FivePerDecade
    Private m_AxisSnapHorizontal As eSnapMode = eSnapMode.ExtraFine

    Private m_RPGCoarseMode As Boolean

#End Region

#Region " Public properties "

    ''' <summary>
    ''' Traces pair up by graph, the same as CurrentGraph. A value outside 0-7 matches no Case, so
    ''' Nothing is returned.
    ''' </summary>
    ReadOnly Property ActiveGraph() As ODAGraph
        Get
            Select Case m_CurrentTrace
                Case 0, 1
                    Return m_Graph(0)
                Case 2, 3
                    Return m_Graph(1)
                Case 4, 5
                    Return m_Graph(2)
                Case 6, 7
                    Return m_Graph(3)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' An even index is trace 0 and an odd index is trace 1 of graph index \ 2. For example, 5
    ''' gives m_Graph(2)(1). Outside 0-7 this returns Nothing.
    ''' </summary>
    ReadOnly Property ActiveTrace() As ODATrace
        Get
            Select Case m_CurrentTrace
                Case 0
                    Return m_Graph(0)(0)
                Case 1
                    Return m_Graph(0)(1)
                Case 2
                    Return m_Graph(1)(0)
                Case 3
                    Return m_Graph(1)(1)
                Case 4
                    Return m_Graph(2)(0)
                Case 5
                    Return m_Graph(2)(1)
                Case 6
                    Return m_Graph(3)(0)
                Case 7
                    Return m_Graph(3)(1)
            End Select
        End Get
    End Property

    'getter/setter for the ODAGraphs
    Default Public Property Graph(ByVal i As Integer) As ODAGraph
        Get
            ' There is no bounds check, so i outside 0-3 throws IndexOutOfRangeException. The
            ' loops here expect every slot to stay non-Nothing.
            Return m_Graph(i)
        End Get
        Set(ByVal Value As ODAGraph)
            m_Graph(i) = Value
        End Set
    End Property

    'Property for tracking which trace is selected, value of 0-7, two traces for each of the four graphs
    'Property grabs the current graph from the selected trace
    Public Property CurrentTrace() As Integer
        Get
            Return m_CurrentTrace
        End Get
        Set(ByVal Value As Integer)
            ' A rejected value throws and leaves the current trace unchanged.
            If Value >= 0 And Value <= 7 Then
                m_CurrentTrace = Value
            Else : Throw New ApplicationException("Current Trace value must be an integer from 0 to 7")
            End If
        End Set
    End Property

    ReadOnly Property CurrentGraph() As Integer
        Get
            ' Integer division: trace 5 \ 2 = 2, so traces 4 and 5 belong to graph 2.
            CurrentGraph = CurrentTrace \ 2
        End Get
    End Property


    Public Property GraphLayout() As InstrumentObjects.ODACommon.eLayoutMode
        Get
            Return m_LayoutMode
        End Get
        Set(ByVal Value As InstrumentObjects.ODACommon.eLayoutMode)
            m_LayoutMode = Value
        End Set
    End Property

    Public Property AutoscaleDuringMeasurement() As Boolean
        Get
            Return m_AutoscaleDuringMeasurement
        End Get
        Set(ByVal Value As Boolean)
            m_AutoscaleDuringMeasurement = Value
        End Set
    End Property

    Public Property CurveFitBetweenMarkers() As Boolean
        Get
            Return m_CurveFitBetweenMarkers
        End Get
        Set(ByVal value As Boolean)
            m_CurveFitBetweenMarkers = value
        End Set
    End Property

    Public Enum eSnapMode
        NoSnap = 0
        ExtraFine = 1
        Fine = 2
        ThreePerDecade = 3
        FivePerDecade = 5
        TenPerDecade = 10
        TwentyPerDecade = 20
        FortyPerDecade = 40
    End Enum

    Public Property AxisSnapHorizontal() As eSnapMode
        Get
            Return m_AxisSnapHorizontal
        End Get
        Set(ByVal value As eSnapMode)
            m_AxisSnapHorizontal = value
        End Set
    End Property

    Public Property AxisSnapVertical() As eSnapMode
        Get
            Return m_AxisSnapVertical
        End Get
        Set(ByVal value As eSnapMode)
            m_AxisSnapVertical = value
        End Set
    End Property

    Public Property RPGCoarseMode() As Boolean
        Get
            Return m_RPGCoarseMode
        End Get
        Set(ByVal value As Boolean)
            m_RPGCoarseMode = value
            ' This setter also updates the icon on MainForm's status row, so that form must be
            ' available when it is set.
            MainForm.UcStatusRow1.SetRPGIconState(m_RPGCoarseMode)
        End Set
    End Property

#End Region

#Region " Public methods "

    '***************************************************************************************
    'Purpose:       General method for finding a offset trace and updating the trace on the
    '               screen this solves a ICC readout problem
    'Inputs:        None
    'Outputs:       None
    'Dependencies:  None
    '***************************************************************************************
    Public Sub UpdateGDTracesAfterOffset()
        'Update Traces for graph 1 graph 2 Graph3 graph4
        Dim iGraphNumber, iTrace As Integer

        For iGraphNumber = 0 To 3
            For iTrace = 0 To 1
                'Runs Through looking for LogMag traces and updates
                If Me.Graph(iGraphNumber)(iTrace).MeasurementType = InstrumentObjects.ODACommon.eMeasurementType.LogMag Then
                    ' Only LogMag traces are refreshed. Other measurement types keep what they
                    ' show.
                    Me.Graph(iGraphNumber).MyUIGraph.RefreshPlot(iTrace, False, False)
                End If
            Next
        Next
    End Sub

    '***************************************************************************************
    'Purpose:       Force update of CD graphs when it is calculated using Group delay
    'Inputs:        None
    'Outputs:       None
    'Dependencies:  None
    '***************************************************************************************
    Public Sub UpdateDependentCDTraces(ByVal GDGraphNumber As Integer, ByVal GDTraceLetter As InstrumentObjects.ODACommon.eTraceLetter)
        Dim iGraphNumber, iTrace, iGDTrace As Integer

        ' Any letter other than A is treated as trace 1.
        If GDTraceLetter = InstrumentObjects.ODACommon.eTraceLetter.A Then
            iGDTrace = 0
        Else : iGDTrace = 1
        End If

        For iGraphNumber = 0 To 3
            For iTrace = 0 To 1
                'Runs Through looking for traces calculated from this Group delay trace and updates
                If Me.Graph(iGraphNumber)(iTrace).GDSourceForCD = (2 * GDGraphNumber + iGDTrace) Then
                    Me.Graph(iGraphNumber).MyUIGraph.RefreshPlot(iTrace, False, False)
                End If
            Next
        Next

    End Sub

    '***************************************************************************************
    'Purpose:       Updates all Dependent traces due to fiber length changing
    '               this is designed to optimize the number of traces which get reloaded
    '               when a new fiber length is set instead of reloading every trace   
    'Inputs:        None
    'Outputs:       None
    'Dependencies:  None
    '***************************************************************************************
    Public Sub UpdateLengthDependentTraces()

        Dim iGraphNumber As Integer
        Dim iTrace As Integer

        'Need to update the Results controls for fiber length first
        With InstServer.MeasState.MeasurementObj.Results
            ' Lengths are rounded to 3 decimals for display, e.g. 12.34567 shows 12.346.
            ' Math.Round rounds midpoints to even by default.
            MainForm.UcLength1.AxNumMeasured1.Value = Math.Round(CType(.Port1, ODABasePort).FiberLengthResults, 3)
            MainForm.UcLength1.AxNumMeasured2.Value = Math.Round(CType(.Port2, ODABasePort).FiberLengthResults, 3)
        End With

        For iGraphNumber = 0 To 3
            For iTrace = 0 To 1

                'We need to run through our graphs and traces searching for measurement types which are dependent
                'on Fiber length and rescale/update these traces. These dependencies would include GD since the delay
                'results are no longer representative at this time. Next dependencies include CD measurements done by
                'the non-GD method. This method measures everything over the sweep and then does a FFT to calculate CD.
                'This operation does not depend the group delay.
                If Me.Graph(iGraphNumber)(iTrace).ConvertToCDCoeff Then
                    ' The test is ConvertToCDCoeff alone, whatever the trace's measurement type.
                    Me.Graph(iGraphNumber).MyUIGraph.RefreshPlot(iTrace, False, False)
                End If

            Next
        Next

    End Sub

    Public Sub UpdateGraphsSweepStart()

        Dim i As Integer

        For i = 0 To 3
            ' This is the same as UpdateGraphsTriggerComplete except that the third argument is
            ' True.
            Me.Graph(i).RefreshGraph(0, False, True)
            Me.Graph(i).RefreshGraph(1, False, True)
        Next

    End Sub

    Public Sub UpdateGraphsTriggerComplete()
        Dim i As Integer

        For i = 0 To 3
            Me.Graph(i).RefreshGraph(0, False, False)
            Me.Graph(i).RefreshGraph(1, False, False)
        Next

    End Sub

    '************************************************************************
    'Purpose:       Reloads all UI graph and trace information from the instrument
    'Inputs:        none
    'Outputs:       none
    'Dependencies:  none
    '************************************************************************
    Public Sub ReloadAll()
        ' The graphs reload in order 0 to 3, and only then are all eight traces refreshed once.
        Me.Graph(0).ReloadAll()
        Me.Graph(1).ReloadAll()
        Me.Graph(2).ReloadAll()
        Me.Graph(3).ReloadAll()

        Me.UpdateGraphsTriggerComplete()
    End Sub

    '************************************************************************
    'Purpose:       Resets Recommended number of theta estimation points for all traces
    'Inputs:        none
    'Outputs:       none
    'Dependencies:  none
    '************************************************************************
    Public Sub ResetAnalysisParams()
        'Resets Recommended number of theta estimation points for all traces 
        For X As Integer = 0 To 3
            For Y As Integer = 0 To 1
                ' This applies to all eight traces.
                Me.Graph(X)(Y).GetDefaultAnalysisParameters()
            Next
        Next
    End Sub

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        'Initialize the four graphs to the proper indexes
        m_Graph(0) = New ODAGraph : m_Graph(1) = New ODAGraph
        m_Graph(2) = New ODAGraph : m_Graph(3) = New ODAGraph

        ' This replaces the -1 from the field initializer, so a new display starts with graph 0,
        ' trace 0 selected.
        m_CurrentTrace = 0
        m_LayoutMode = eLayoutMode.eFull
    End Sub

#End Region

#Region " Class methods "

    '************************************************************************
    'Purpose:   Sets the default state of the user interface objects
    'Inputs:    none
    'Outputs:   none
    'Dependencies:  none
    '************************************************************************
    Public Sub SetupDefaultState()

        For i As Integer = 0 To 3
            Me.Graph(i).ReferenceLevelPosition = 5
            ' GraphNumber is set to the array index so the two stay in step.
            Me.Graph(i).GraphNumber = i
            Me.Graph(i).SetDefaults()
        Next i

        'Select default measurement types
        Me.Graph(0)(0).MeasurementType = eMeasurementType.LogMag
        Me.Graph(0)(0).Port = eODAPort.Port1
        Me.Graph(0)(0).ReferenceLevel = 0
        Me.Graph(0)(0).UnitsPerDivision = 1000

        Me.Graph(0)(1).MeasurementType = eMeasurementType.Polarization
        Me.Graph(0)(1).Port = eODAPort.Port1
        Me.Graph(0)(1).ReferenceLevel = -25
        Me.Graph(0)(1).UnitsPerDivision = 5

        Me.Graph(1)(0).MeasurementType = eMeasurementType.GroupDelay
        Me.Graph(1)(0).Port = eODAPort.Port1
        Me.Graph(1)(0).ReferenceLevel = 0
        Me.Graph(1)(0).UnitsPerDivision = 20

        Me.Graph(1)(1).MeasurementType = eMeasurementType.ChromDisp
        Me.Graph(1)(1).Port = eODAPort.Port1
        Me.Graph(1)(1).ReferenceLevel = 5
        Me.Graph(1)(1).UnitsPerDivision = 1

        Me.Graph(2)(0).MeasurementType = eMeasurementType.LogMag
        Me.Graph(2)(0).Port = eODAPort.Port2

        Me.Graph(2)(1).MeasurementType = eMeasurementType.Polarization
        Me.Graph(2)(1).Port = eODAPort.Port2

        Me.Graph(3)(0).MeasurementType = eMeasurementType.GroupDelay
        Me.Graph(3)(0).Port = eODAPort.Port2

        Me.Graph(3)(1).MeasurementType = eMeasurementType.ChromDisp
        Me.Graph(3)(1).Port = eODAPort.Port2

    End Sub
#End Region

End Class

#End Region
