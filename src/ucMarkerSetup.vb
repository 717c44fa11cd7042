''' <summary>
''' Lets the user switch markers on or off for the active trace and type the two marker X positions,
''' bounding both numeric editors to the X span of the trace's data. SettingsLoad syncs the checkbox
''' from the trace's MarkerMode, calls SetNumericLimits, then seeds or clamps the marker positions
''' before redrawing the markers. Editor and checkbox changes write straight into
''' ODADisp.ActiveTrace and trigger ActiveGraph.UpdateMarkers. bInitializationInProgress mutes the
''' value handlers while limits are rewritten. The two link labels carry a panel name and switch
''' UIManager.CurrentPanel when clicked.
''' </summary>
Public Class ucMarkerSetup
    Inherits ODAPanel

    ''' <summary>
    ''' True only while SetNumericLimits runs, so any ValueChanged raised while the editor limits
    ''' are rewritten is not pushed into the trace.
    ''' </summary>
    Private bInitializationInProgress As Boolean
    ''' <summary>
    ''' Marker position last accepted by the X1 handler or set by SuppressEventsAndChangeMarkers;
    ''' the handler copies it back into the event value.
    ''' </summary>
    Private m_ValidatedMarker1Position As Double
    Private m_ValidatedMarker2Position As Double

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ucMarkerSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Title = "Marker Setup"

            ' The title is set before this check so it also shows in the designer, while
            ' navigation, links and focus are wired only at run time.
            If DesignMode = True Then Exit Sub
            AddFrontPanelNavigation()
            InitializeLinkLabels()
            chkShowMarkers.Focus()

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad(True)

            ' The handler is detached so that mirroring MarkerMode into the checkbox does not run
            ' chkShowMarkers_CheckedChanged, which would rewrite MarkerMode and redraw.
            RemoveHandler chkShowMarkers.CheckedChanged, AddressOf chkShowMarkers_CheckedChanged
            chkShowMarkers.Checked = CBool(ODADisp.ActiveTrace.MarkerMode)
            AddHandler chkShowMarkers.CheckedChanged, AddressOf chkShowMarkers_CheckedChanged

            ' Limits must be in place before the values below are assigned or clamped, because
            ' clamping reads the editors' Minimum and Maximum.
            SetNumericLimits()

            ' The handler is attached again here, so checking the box switches the trace to
            ' DefaultMarkers and redraws before the editors show the stored positions.
            If ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.Off And FocusOnDefaultItem Then
                chkShowMarkers.Checked = True
                AxNumX1.Value = ODADisp.ActiveTrace.Marker1X
                AxNumX2.Value = ODADisp.ActiveTrace.Marker2X
            ElseIf ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.DefaultMarkers Then    'Enforce range limits
                ' Clamps stored positions into the editor range, e.g. Minimum 1530 and Marker1X
                ' 1520 gives Marker1X 1530.
                If ODADisp.ActiveTrace.Marker1X < AxNumX1.Minimum Then ODADisp.ActiveTrace.Marker1X = AxNumX1.Minimum
                If ODADisp.ActiveTrace.Marker1X > AxNumX1.Maximum Then ODADisp.ActiveTrace.Marker1X = AxNumX1.Maximum
                If ODADisp.ActiveTrace.Marker2X < AxNumX2.Minimum Then ODADisp.ActiveTrace.Marker2X = AxNumX2.Minimum
                If ODADisp.ActiveTrace.Marker2X > AxNumX2.Maximum Then ODADisp.ActiveTrace.Marker2X = AxNumX2.Maximum
                AxNumX1.Value = ODADisp.ActiveTrace.Marker1X
                AxNumX2.Value = ODADisp.ActiveTrace.Marker2X
            End If
            If FocusOnDefaultItem = True Then
                chkShowMarkers.Focus()
            End If
            ODADisp.ActiveGraph.UpdateMarkers(False)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text + " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the results' XStart, XStop and XIncrement, then narrows the range: Actual traces
    ''' use the finite span of the raw analysis trace, other traces use the graph data length unless
    ''' dispersion is Measured.
    ''' </summary>
    Private Sub SetNumericLimits()
        Dim nPoints As Integer
        Try
            bInitializationInProgress = True
            Dim yData() As Double = ODADisp.ActiveGraph.MyUIGraph().GetDataForGraph(ODADisp.ActiveTrace.TraceLetter)
            Dim xStart As Double = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart
            Dim xStop As Double = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStop
            Dim xIncrement As Double = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XIncrement

            Try
                If ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.Actual Then
                    Dim GraphNumber As Integer = ODADisp.ActiveGraph.GraphNumber
                    ' Trace A maps to index 0; every other letter maps to 1.
                    Dim TraceID As Integer = CType(IIf(ODADisp.ActiveTrace.TraceLetter = InstrumentObjects.ODACommon.eTraceLetter.A, 0, 1), Integer)
                    Dim RawResultsAnalysisData As InstrumentObjects.ODAAnalysisData = InstServer.MeasState.MeasurementObj.Results.AnalysisData
                    Dim RawResultsAnalysisTrace As InstrumentObjects.ODAAnalysisTrace = RawResultsAnalysisData.Graph(GraphNumber).Trace(TraceID)
                    If RawResultsAnalysisTrace.HasData Then
                        'We will enforce limits using the baseline
                        Dim Baseline() As Double = RawResultsAnalysisTrace.Data
                        Dim LeftBound As Integer
                        Dim RightBound As Integer
                        FindNaNBounds(Baseline, LeftBound, RightBound)
                        ' The range is narrowed only when a non-NaN point was found; otherwise the
                        ' results' XStart and XStop stand.
                        If LeftBound >= 0 And RightBound >= LeftBound Then
                            If ODADisp.ActiveTrace.MeasurementType = InstrumentObjects.ODACommon.eMeasurementType.DCAWDR Then 'We are measuring deltas
                                ' Deltas sit halfway between points, e.g. XStart 1500, XIncrement
                                ' 0.1, LeftBound 10 gives 1500 + 0.05 + 1.0 = 1501.05.
                                xStart = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + 0.5 * xIncrement + LeftBound * xIncrement 'We are measuring deltas between q and q+1 points
                                xStop = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + 0.5 * xIncrement + RightBound * xIncrement 'We are measuring deltas between q and q+1 points
                            Else 'We are measuring levels
                                ' Levels sit on the points themselves, so the same LeftBound 10
                                ' gives 1501.0.
                                xStart = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + LeftBound * xIncrement
                                xStop = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + RightBound * xIncrement
                            End If
                        End If
                    End If
                Else
                    If CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).DispersionMode <> InstrumentObjects.ODACommon.eDispersionMode.Measured Then
                        If Not IsNothing(yData) Then
                            If yData.Length > 0 Then
                                ' nPoints is the last index, e.g. 101 samples give xStop = XStart
                                ' + 100 * XIncrement.
                                nPoints = yData.Length - 1
                                If ODADisp.ActiveTrace.MeasurementType = InstrumentObjects.ODACommon.eMeasurementType.DCAWDR Then 'We are measuring deltas
                                    xStart = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + 0.5 * xIncrement    'We are measuring deltas between q and q+1 points
                                    xStop = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + 0.5 * xIncrement + nPoints * xIncrement      'We are measuring deltas between q and q+1 points
                                Else 'We are measuring levels
                                    xStart = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart
                                    xStop = CType(InstServer.MeasState.MeasurementObj.Results, InstrumentObjects.ODABaseResults).XStart + nPoints * xIncrement
                                End If
                            End If
                        End If
                    End If
                End If
            Catch alpha As System.Exception
                ' A failure here is only written to the console; the editors still get whatever
                ' xStart and xStop hold at that point.
                System.Console.WriteLine(alpha.Message)
            End Try

            ' Both editors share one range, step by one sample increment and show four decimals.
            With AxNumX1
                .RangeChecking = True
                .Minimum = xStart
                .Maximum = xStop
                .IncDecValue = xIncrement
                .FormatString = "#0.0000"
            End With
            With AxNumX2
                .RangeChecking = True
                .Minimum = xStart
                .Maximum = xStop
                .IncDecValue = xIncrement
                .FormatString = "#0.0000"
            End With
        Catch ex As Exception
            InstServer.LogStatus("Error setting contol limits for Marker Setup Panel", EventLogEntryType.Error)
        Finally
            ' Cleared in Finally so the value handlers work again even after an error.
            bInitializationInProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first and last indexes that are not NaN, e.g. [NaN, NaN, 3, 4, NaN] gives 2 and
    ''' 3; both stay -1 for null, empty or failing input.
    ''' </summary>
    Private Sub FindNaNBounds(ByRef Data() As Double, ByRef LeftIndex As Integer, ByRef RightIndex As Integer)
        LeftIndex = -1
        RightIndex = -1
        Try
            If Not IsNothing(Data) AndAlso Data.Length > 0 Then
                Dim i, j As Integer
                j = Data.Length
                For i = 0 To j - 1
                    If Double.IsNaN(Data(i)) = False Then Exit For
                Next
                LeftIndex = i
                For i = j - 1 To 0 Step -1
                    If Double.IsNaN(Data(i)) = False Then Exit For
                Next
                RightIndex = i

                ' With all NaN the first loop ends at Length and the second at -1, so Left exceeds
                ' Right and both are reset to -1.
                If LeftIndex > RightIndex Then
                    LeftIndex = -1
                    RightIndex = -1
                End If
            End If
        Catch
            LeftIndex = -1
            RightIndex = -1
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()

        ' Chains the six controls into a closed cycle, each naming the control before and after
        ' it, with btnClose wrapping back to chkShowMarkers.
        DefineNeighbors(chkShowMarkers, btnClose, AxNumX1, Nothing, Nothing)
        DefineNeighbors(AxNumX1, chkShowMarkers, AxNumX2, Nothing, Nothing)
        DefineNeighbors(AxNumX2, AxNumX1, lnkSearch, Nothing, Nothing)
        DefineNeighbors(lnkSearch, AxNumX2, lnkFunction, Nothing, Nothing)
        DefineNeighbors(lnkFunction, lnkSearch, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, lnkFunction, chkShowMarkers, Nothing, Nothing)

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    Public Sub UpdateMarkerDataWindow(ByVal XPosNormal As Double, ByVal YPosNormal As Double)
    End Sub

    Private Sub AxNumX1_ValueChanged(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumX1.ValueChanged
        If bInitializationInProgress Then Exit Sub
        ' The field is read back into e.value after the trace is updated, so a position stored by
        ' SuppressEventsAndChangeMarkers during that update is what the editor keeps.
        m_ValidatedMarker1Position = e.value
        ODADisp.ActiveTrace.Marker1X = e.value
        e.value = m_ValidatedMarker1Position
    End Sub

    Private Sub AxNumX2_ValueChanged(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumX2.ValueChanged
        If bInitializationInProgress Then Exit Sub
        ' Same write-and-read-back sequence as the X1 handler, for marker 2.
        m_ValidatedMarker2Position = e.value
        ODADisp.ActiveTrace.Marker2X = e.value
        e.value = m_ValidatedMarker2Position
    End Sub

    Private Sub chkShowMarkers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowMarkers.CheckedChanged
        ' Checked maps to DefaultMarkers and unchecked to Off; markers are then redrawn with True,
        ' unlike the False used in SettingsLoad.
        If chkShowMarkers.Checked Then
            ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.DefaultMarkers
        Else
            ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.Off
        End If
        ODADisp.ActiveGraph.UpdateMarkers(True)
    End Sub

    Public Sub SuppressEventsAndChangeMarkers(ByVal X1 As Double, ByVal X2 As Double)
        ' Fields are set before the editors so they already hold X1 and X2 if a ValueChanged
        ' handler reads them back during the assignment.
        m_ValidatedMarker1Position = X1
        m_ValidatedMarker2Position = X2
        AxNumX1.Value = X1
        AxNumX2.Value = X2
    End Sub

    Private Sub lnkAny_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSearch.LinkClicked, lnkFunction.LinkClicked
        Try
            ' Clearing to noPanel first means the next assignment is always a change away from
            ' noPanel.
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
            UIManager.CurrentPanel = ODAPanel.GetDestinationPanelFromLinkLabel(CType(sender, System.Windows.Forms.LinkLabel))
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error following link", ex.ToString, True, True)
        End Try
    End Sub

    'We must add links to other panels in the code because we need to remove them if they are removed from the user interface
    Private Sub InitializeLinkLabels()

        ' Each link spans the whole label text and stores its target panel name as link data for
        ' lnkAny_LinkClicked.
        Dim PanelName As DisplayUI.PanelName
        PanelName = DisplayUI.PanelName.dispMarkerSearch
        Me.lnkSearch.Links.Add(0, Me.lnkSearch.Text.Length, PanelName)

        PanelName = DisplayUI.PanelName.dispMarkerFunction
        Me.lnkFunction.Links.Add(0, Me.lnkFunction.Text.Length, PanelName)

    End Sub

End Class
