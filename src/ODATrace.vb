' Holds one trace's display settings on an ODAGraph: which port and measurement type it shows, its
' Y-axis scale, smoothing and curve-fit choices, and its two markers. Setters that change the
' Y-axis region raise TraceRegionChanged, and setters that change port or measurement type raise
' TracePropertiesChanged, so listeners can redraw. Marker positions are not stored in this class;
' they are read from and written to Container.MyUIGraph, keyed by this trace's letter. To survive
' serialization, MarkersSerializationPrepare must copy the marker point indexes into fields before
' the object is saved, and ReloadAll must be called after loading to raise both events and put the
' markers back.
Option Explicit On 

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports System.Windows.Forms
<Serializable()> Public Class ODATrace
    Public Enum eMarkerName
        Marker1 = 0
        Marker2 = 1
    End Enum

    Public Enum eMarkerMode
        Off
        DefaultMarkers
    End Enum

    Public Enum eTraceMode
        Actual
        ActualSmooth
        ActualCurveFit
        Smooth
        CurveFit
    End Enum

    Public Enum eMarkerSearchMode
        Peak
        Pit
    End Enum

    Public Enum eMarkerSearchDirection
        Horizontal
        Vertical
    End Enum

    Public Enum eLabelSection
        MeasurementType
        PortNumber
        Units
        All
    End Enum


    Public Event TraceRegionChanged(ByVal sender As Object)
    Public Event TracePropertiesChanged(ByVal sender As Object)
    Public Event MarkerSettingsChanged(ByVal sender As Object, ByVal MarkerName As eMarkerName, ByVal XPosition As Double)

    Private m_Port As ODACommon.eODAPort
    Private m_MeasType As ODACommon.eMeasurementType
    Private m_RL As Double
    Private m_UnitsPerDiv As Double
    Private m_YAxisMax As Double
    Private m_YAxisMin As Double
    Private m_TraceLetter As ODACommon.eTraceLetter
    Private m_Container As ODAGraph
    Private m_ConvertToCDCoeff As Boolean = False
    Private m_ConvertToPMD As Boolean = False
    Private m_ShowDGDContributionToGD As Boolean = False
    ''' <summary>
    ''' -1 is the default, and the setter also keeps -1 as its own case.
    ''' </summary>
    Private m_GDSourceForCD As Integer = -1
    Private m_CurrentSmooth As String = ""
    Private m_CurrentCurveFit As String = ""
    ''' <summary>
    ''' The default is unsmoothed data.
    ''' </summary>
    Private m_TraceMode As eTraceMode = eTraceMode.Actual 'This is used for displaying actual data, or a smoothed version of it.
    ''' <summary>
    ''' Filled by GetDefaultAnalysisParameters with one slider value per entry in the shared smooth
    ''' library, in library order.
    ''' </summary>
    Public alSettingsSmooth As New ArrayList()
    Public alSettingsCurveFit As New ArrayList()

    Public Property ConvertToCDCoeff() As Boolean
        Get

            Return m_ConvertToCDCoeff

        End Get
        Set(ByVal Value As Boolean)
            m_ConvertToCDCoeff = Value
        End Set
    End Property

    Public Property ShowDGDContributionToGD() As Boolean
        Get

            Return m_ShowDGDContributionToGD

        End Get
        Set(ByVal Value As Boolean)
            m_ShowDGDContributionToGD = Value
        End Set
    End Property

    Public Property GDSourceForCD() As Integer
        Get

            Return m_GDSourceForCD

        End Get
        Set(ByVal Value As Integer)
            ' Values above 7 throw and leave the stored value unchanged. -1 and any value up to 7
            ' are stored as given.
            Select Case Value
                Case -1
                    m_GDSourceForCD = -1
                Case Is <= 7
                    m_GDSourceForCD = Value
                Case Else
                    Throw New ApplicationException("ODADisplay: Invalid setting for source GD trace.")
            End Select
        End Set
    End Property

    Public ReadOnly Property Container() As ODAGraph
        Get
            Return m_Container
        End Get
    End Property

    Public ReadOnly Property TraceLetter() As ODACommon.eTraceLetter
        Get
            Return m_TraceLetter
        End Get
    End Property

    Public ReadOnly Property Label() As String
        Get
            ' Cast is safe for All, which always builds a string.
            Return CStr(GetLabelSection(eLabelSection.All))
        End Get
    End Property

    ''' <summary>
    ''' Builds the label parts from the current port, measurement type and CD-coefficient flag.
    ''' Returns one part, or all of them joined; for example, GD on PortA gives "Port 1: GD (ps)".
    ''' Returns Object so callers choose which piece to use.
    ''' </summary>
    Public Function GetLabelSection(ByVal Section As eLabelSection) As Object
        Dim sMeasType As String
        Dim sPort As String
        Dim sUnits As String

        ' Only PortA maps to "1"; every other port value shows as "2".
        If m_Port = ODACommon.eODAPort.PortA Then
            sPort = "1"
        Else
            sPort = "2"
        End If

        Select Case m_MeasType
            Case ODACommon.eMeasurementType.CD
                ' CD text and units depend on ConvertToCDCoeff, so the label changes when that
                ' flag flips even though the measurement type is still CD.
                If Me.ConvertToCDCoeff Then
                    sMeasType = "CD Coeff."
                    sUnits = "ps/nm-km"
                Else
                    sMeasType = "CD"
                    sUnits = "ps/nm"
                End If
            Case ODACommon.eMeasurementType.GainLoss
                sMeasType = "Gain/Loss"
                sUnits = "dB"
            Case ODACommon.eMeasurementType.GD
                sMeasType = "GD"
                sUnits = "ps"
            Case ODACommon.eMeasurementType.PDL
                sMeasType = "PDL"
                sUnits = "dB"
            Case ODACommon.eMeasurementType.PMD
                sMeasType = "DGD"
                sUnits = "ps"
            Case ODACommon.eMeasurementType.UNDEFINED
                sMeasType = "None"
                sUnits = ""
            Case Else
                ' A measurement type with no case here throws, so a new enum member needs a label
                ' added here before it can be displayed.
                Throw New ApplicationException("The GetLabelSection routine was queried for an unknown measurement type: " + m_MeasType.ToString)

        End Select

        Select Case Section
            Case eLabelSection.PortNumber
                Return sPort
            Case eLabelSection.MeasurementType
                Return sMeasType
            Case eLabelSection.Units
                Return sUnits
            Case eLabelSection.All
                Return "Port " + sPort + ": " + sMeasType + " (" + sUnits + ")"

        End Select
    End Function

    Public Property ReferenceLevel() As Double
        Get
            Return m_RL
        End Get
        Set(ByVal Value As Double)
            m_RL = Value
            ' Raised on every assignment, even when the value does not change.
            RaiseEvent TraceRegionChanged(Me)
        End Set
    End Property

    Public Property UnitsPerDivision() As Double
        Get
            Return m_UnitsPerDiv
        End Get
        Set(ByVal Value As Double)
            ' Zero or negative values throw, and the old value is kept.
            If Value <= 0 Then
                Throw New ArgumentException("Units Per Div must be positive")
            Else
                m_UnitsPerDiv = Value
                RaiseEvent TraceRegionChanged(Me)
            End If
        End Set
    End Property

    Public Property Port() As ODACommon.eODAPort
        Get
            Return m_Port
        End Get
        Set(ByVal Value As ODACommon.eODAPort)
            ' Assigning the same port returns early, so no TracePropertiesChanged is raised.
            If m_Port = Value Then
                Exit Property
            End If
            m_Port = Value
            RaiseEvent TracePropertiesChanged(Me)
        End Set
    End Property

    Public Property MeasurementType() As ODACommon.eMeasurementType
        Get
            Return m_MeasType
        End Get
        Set(ByVal Value As ODACommon.eMeasurementType)
            ' Only a real change resets the marker search excursion and raises the event. The call
            ' after the If still runs on every assignment.
            If m_MeasType <> Value Then
                ' Picks a default search excursion for the new measurement type before listeners
                ' are told about the change.
                m_MeasType = CType(Value, ODACommon.eMeasurementType)
                UpdateMarkerSearchExcursion()
                RaiseEvent TracePropertiesChanged(Me)
            End If
            ' Runs even when the type is unchanged, so assigning the current value still refreshes
            ' markers. It needs Container to be set.
            Container.UpdateMarkers(True)
        End Set
    End Property

    ''' <summary>
    ''' Stores units per division directly, without the positive check in UnitsPerDivision. It then
    ''' goes through the ReferenceLevel setter, so exactly one TraceRegionChanged is raised for both
    ''' changes.
    ''' </summary>
    Public Sub UpdateYAxis(ByVal dReferenceLevel As Double, ByVal dUnitsPerDivision As Double)
        m_UnitsPerDiv = dUnitsPerDivision
        Me.ReferenceLevel = dReferenceLevel
    End Sub

    ''' <summary>
    ''' Sets the same two values as UpdateYAxis but raises no event. Use it when listeners must not
    ''' redraw.
    ''' </summary>
    Public Sub UpdateYAxisSilently(ByVal dReferenceLevel As Double, ByVal dUnitsPerDivision As Double)
        m_UnitsPerDiv = dUnitsPerDivision
        m_RL = dReferenceLevel
    End Sub

    Public Property CurrentSmooth() As String
        Get
            Return m_CurrentSmooth
        End Get
        Set(ByVal Value As String)
            m_CurrentSmooth = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the position of the library entry whose ShortName matches m_CurrentSmooth, counting in
    ''' the order the shared smooth library enumerates. The entries are late-bound, and i counts
    ''' from 0.
    ''' </summary>
    Public ReadOnly Property CurrentSmoothIndex() As Integer
        Get
            Dim i As Integer
            ' If no entry matches, the loop ends without a Return, so the property returns
            ' Integer's default of 0.
            For Each oSmooth As Object In modStartUp.InstServer.colSmoothLibrary
                If oSmooth.ShortName = m_CurrentSmooth Then
                    Return i
                Else
                    i += 1
                End If
            Next
        End Get
    End Property

    Public Property CurrentCurveFit() As String
        Get
            Return m_CurrentCurveFit
        End Get
        Set(ByVal Value As String)
            m_CurrentCurveFit = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lookup as CurrentSmoothIndex, against the curve-fit library and m_CurrentCurveFit.
    ''' </summary>
    Public ReadOnly Property CurrentCurveFitIndex() As Integer
        Get
            Dim i As Integer
            For Each oCurveFit As Object In modStartUp.InstServer.colCurveFitLibrary
                If oCurveFit.ShortName = m_CurrentCurveFit Then
                    Return i
                Else
                    i = i + 1
                End If
            Next
        End Get
    End Property

    Public Property TraceMode() As eTraceMode
        Get
            Return m_TraceMode
        End Get
        Set(ByVal Value As eTraceMode)
            m_TraceMode = Value
        End Set
    End Property

    ''' <summary>
    ''' A trace is tied to one graph and one letter for its whole life. Both are read-only
    ''' afterwards, and all marker calls depend on them.
    ''' </summary>
    Public Sub New(ByVal ContainerGraph As ODAGraph, ByVal TraceLetter As ODACommon.eTraceLetter)
        MyBase.New()
        m_TraceLetter = TraceLetter
        m_Container = ContainerGraph
    End Sub

    ''' <summary>
    ''' Rebuilds both settings lists from the shared libraries, with one slider value per library
    ''' entry.
    ''' </summary>
    Public Sub GetDefaultAnalysisParameters()
        alSettingsSmooth.Clear()
        For Each oSmooth As Object In modStartUp.InstServer.colSmoothLibrary
            Dim iSliderValue As Integer
            Try
                ' A smooth entry whose SliderValue cannot be read or converted to Integer is
                ' recorded as -1. This keeps one list item per library entry, in the same order.
                iSliderValue = CInt(oSmooth.SliderValue)
            Catch
                iSliderValue = -1
            End Try
            Try
                alSettingsSmooth.Add(iSliderValue)
            Catch
            End Try
        Next

        alSettingsCurveFit.Clear()
        For Each oCurveFit As Object In modStartUp.InstServer.colCurveFitLibrary
            Try
                ' A curve-fit entry whose SliderValue access throws adds nothing. In that case
                ' later items no longer line up with their library positions.
                alSettingsCurveFit.Add(oCurveFit.SliderValue)
            Catch
            End Try
        Next
    End Sub

    Private m_MarkerActive As eMarkerName
    Public Property MarkerActive() As eMarkerName
        Get
            Return m_MarkerActive
        End Get
        Set(ByVal Value As eMarkerName)
            m_MarkerActive = Value
        End Set
    End Property

    Private m_Marker1X As Double
    Private m_Marker2X As Double
    Private m_MarkerSearchMode As eMarkerSearchMode
    Private m_MarkerSearchDirection As eMarkerSearchDirection
    Private m_MarkerSearchExcursion As Double
    Private m_MarkerMode As eMarkerMode

    Public Property MarkerMode() As eMarkerMode
        Get
            Return m_MarkerMode
        End Get
        Set(ByVal Value As eMarkerMode)
            ' Errors here are logged, not thrown, so a failed marker update leaves the new mode in
            ' place.
            Try
                Dim pervious_Mode As eMarkerMode = m_MarkerMode
                m_MarkerMode = Value

                'If Marker mode is set from "Off" state to "ON" state then set the marker Position to Default value.
                If pervious_Mode = eMarkerMode.Off And m_MarkerMode = eMarkerMode.DefaultMarkers Then
                    Dim updateMarker1 As Double = (Container.XStart + ((Container.XStop - Container.XStart) / 3.0))
                    Dim updateMarker2 As Double = (Container.XStop - ((Container.XStop - Container.XStart) / 3.0))

                    Marker1X = updateMarker1
                    Marker2X = updateMarker2
                End If
            Catch ex As Exception
                InstServer.LogStatus("Error changing marker status", EventLogEntryType.Error)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The position lives in the UI graph under this trace's letter and Marker1, so reads always
    ''' reflect what is on screen.
    ''' </summary>
    Public Property Marker1X() As Double
        Get
            Return Container.MyUIGraph.GetMarkerX(Me.TraceLetter, ODATrace.eMarkerName.Marker1)
        End Get
        Set(ByVal Value As Double)
            Try
                ' A failure is logged with the exception text and swallowed, so callers cannot
                ' tell whether the marker moved.
                Container.MyUIGraph.SetMarkerXPosition(Me.TraceLetter, ODATrace.eMarkerName.Marker1, Value)
            Catch ex As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Failed to update marker position", ex.ToString, True, True)
            End Try
        End Set
    End Property


    Public Property Marker2X() As Double
        Get
            Return Container.MyUIGraph.GetMarkerX(Me.TraceLetter, ODATrace.eMarkerName.Marker2)
        End Get
        Set(ByVal Value As Double)
            Try
                Container.MyUIGraph.SetMarkerXPosition(Me.TraceLetter, ODATrace.eMarkerName.Marker2, Value)
            Catch ex As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Failed to update marker position", ex.ToString, True, True)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Read-only, because the Y value comes from the trace data at the marker's X in the UI graph.
    ''' </summary>
    Public ReadOnly Property Marker1Y() As Double
        Get
            Return Container.MyUIGraph.GetMarkerY(Me.TraceLetter, ODATrace.eMarkerName.Marker1)
        End Get
    End Property

    Public ReadOnly Property Marker2Y() As Double
        Get
            Return Container.MyUIGraph.GetMarkerY(Me.TraceLetter, ODATrace.eMarkerName.Marker2)
        End Get
    End Property

    Public Property MarkerSearchMode() As eMarkerSearchMode
        Get
            Return m_MarkerSearchMode
        End Get
        Set(ByVal Value As eMarkerSearchMode)
            m_MarkerSearchMode = Value
        End Set
    End Property

    Public Property MarkerSearchDirection() As eMarkerSearchDirection
        Get
            Return m_MarkerSearchDirection
        End Get
        Set(ByVal Value As eMarkerSearchDirection)
            m_MarkerSearchDirection = Value
        End Set
    End Property

    Public Property MarkerSearchExcursion() As Double
        Get
            Return m_MarkerSearchExcursion
        End Get
        Set(ByVal Value As Double)
            m_MarkerSearchExcursion = Value
        End Set
    End Property

    ''' <summary>
    ''' Picks a fixed default excursion for each measurement type, with 10 for any type not listed.
    ''' It is called only when MeasurementType actually changes, so a value set by hand lasts until
    ''' the next type change.
    ''' </summary>
    Private Sub UpdateMarkerSearchExcursion()
        Select Case m_MeasType
            Case ODACommon.eMeasurementType.CD
                MarkerSearchExcursion = 5
            Case ODACommon.eMeasurementType.GainLoss
                MarkerSearchExcursion = 1
            Case ODACommon.eMeasurementType.GD
                MarkerSearchExcursion = 100
            Case ODACommon.eMeasurementType.PDL
                MarkerSearchExcursion = 0.05
            Case ODACommon.eMeasurementType.PMD
                MarkerSearchExcursion = 5
            Case Else
                MarkerSearchExcursion = 10
        End Select
    End Sub

    'Any time a class variable needs to be reloaded (example, after de/serialization) this method can be called to reload
    '  state that exists outside of it's structure.  Currently this applies to reloading Markers as Auto Markers's properties.
    Public Sub ReloadAll()
        RaiseEvent TracePropertiesChanged(Me)
        RaiseEvent TraceRegionChanged(Me)
        MarkersDeserializeRecover()
    End Sub

    ''' <summary>
    ''' These indexes are serialized with the object. They are set only by
    ''' MarkersSerializationPrepare, so they are stale unless that runs before saving.
    ''' </summary>
    Private m_Marker1IndexPersist As Integer
    Private m_Marker2IndexPersist As Integer

    ''' <summary>
    ''' Stores marker positions as data point indexes, not X values, and must be called before
    ''' serializing.
    ''' </summary>
    Public Sub MarkersSerializationPrepare()
        m_Marker1IndexPersist = Container.MyUIGraph.GetMarkerPointIndex(Me.TraceLetter, ODATrace.eMarkerName.Marker1)
        m_Marker2IndexPersist = Container.MyUIGraph.GetMarkerPointIndex(Me.TraceLetter, ODATrace.eMarkerName.Marker2)
    End Sub

    ''' <summary>
    ''' Puts both markers back on their saved point indexes through the UI graph. It must run after
    ''' the graph exists and holds this trace's data.
    ''' </summary>
    Private Sub MarkersDeserializeRecover()
        SetMarkerPointIndex(ODATrace.eMarkerName.Marker1, m_Marker1IndexPersist)
        SetMarkerPointIndex(ODATrace.eMarkerName.Marker2, m_Marker2IndexPersist)
    End Sub

    ''' <summary>
    ''' Positions a marker by data point index, not by X value, by passing it to the UI graph for
    ''' this trace's letter.
    ''' </summary>
    Public Sub SetMarkerPointIndex(ByVal MarkerName As ODATrace.eMarkerName, ByVal PointIndex As Integer)
        Container.MyUIGraph.SetMarkerPointIndex(Me.TraceLetter, MarkerName, PointIndex)
    End Sub
End Class
