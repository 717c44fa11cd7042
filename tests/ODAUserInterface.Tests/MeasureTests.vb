' Runs measurements and graph interactions through the program's own key presses, toolbar handler
' and graph mouse events, then checks the engine state, status log counts, results and what the
' graphs and info area show. Most job tests run inside OnChangedRange. It sets a 1530 to 1560
' range and a dispersion mode, runs the work, cancels any measurement still running, waits for
' idle and then restores the old settings. Reflection reaches the protected mouse and click
' handlers, the private trace labels and the private key handler, so events pass through the same
' handlers real input would. Rule tests call UIManager directly on the UI thread and restore
' whatever trace, layout or data they change in Finally blocks.
Imports System.Reflection
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Measurement, cancel, trigger, graph views and navigation, info area (J3, J4, J26, J36, J37):
''' run as a user runs them, from the front-panel keys, the toolbar and the graphs, on a changed
''' range (1530-1560 nm).
''' </summary>
<Collection("Program")>
Public Class MeasureTests
    ''' <summary>
    ''' The changed range in nm. Sweep positions, results and graph axes are checked against it.
    ''' </summary>
    Private Const RangeStart As Double = 1530.0
    Private Const RangeStop As Double = 1560.0

    ''' <summary>
    ''' Takes the shared program fixture but needs no per-test setup.
    ''' </summary>
    Public Sub New(ByVal program As ProgramFixture)
    End Sub

#Region "Helpers"
    ''' <summary>The label above trace A (1) or B (2) of a graph.</summary>
    Private Shared Function TraceLabel(ByVal g As ucODAGraph, ByVal n As Integer) As Label
        ' Reads the private field lblTrace1 or lblTrace2 of the graph through reflection. Any
        ' other n finds no field, and the call on Nothing throws.
        Return DirectCast(GetType(ucODAGraph).GetField("lblTrace" & n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g), Label)
    End Function

    Private Shared ReadOnly Property Settings() As ODASettings
        Get
            Return InstServer.MeasState.MeasurementObj.Settings
        End Get
    End Property

    Private Shared ReadOnly Property Results() As ODAMeasResults
        Get
            Return InstServer.MeasState.MeasurementObj.Results
        End Get
    End Property

    Private Shared Function Graph(ByVal i As Integer) As ucODAGraph
        ' Index 0 to 3 maps to UcODAGraph1 to 4, and ODADisp(i) uses the same index. Trace n lies
        ' on graph n \ 2, so trace 7 is trace B of graph index 3.
        Return {MainForm.UcODAGraph1, MainForm.UcODAGraph2, MainForm.UcODAGraph3, MainForm.UcODAGraph4}(i)
    End Function

    ''' <summary>Clicks a toolbar button the way the toolbar does (its ButtonClick handler).</summary>
    Private Shared Sub ClickToolbar(ByVal button As ToolBarButton)
        ' Calls the form's ButtonClick handler with the button, as a real toolbar click would
        ' raise it, so the toolbar's own routing runs.
        ProgramFixture.OnUI(Sub() MainForm.ToolBar1_ButtonClick(MainForm.ToolBar1, New ToolBarButtonClickEventArgs(button)))
    End Sub

    ''' <summary>Drags the mouse over a graph control from one point to another (fractions of its size).</summary>
    Private Shared Sub Drag(ByVal ctl As Control, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        ProgramFixture.OnUI(
            Sub()
                Dim t As Type = GetType(Control)
                Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                ' Fractions scale to pixels. On a 400 by 300 control, 0.3 and 0.4 become the point
                ' (120, 120).
                Dim p1 As New Point(CInt(ctl.Width * x1), CInt(ctl.Height * y1))
                Dim p2 As New Point(CInt(ctl.Width * x2), CInt(ctl.Height * y2))
                ' Invokes the protected OnMouseDown, OnMouseMove and OnMouseUp of Control, so the
                ' control's mouse event handlers run as for a real drag. The sequence is down at
                ' the start, a move to the midpoint (integer division), a move to the end, then up
                ' at the end. Equal start and end points make a click.
                t.GetMethod("OnMouseDown", f).Invoke(ctl, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p1.X, p1.Y, 0)})
                t.GetMethod("OnMouseMove", f).Invoke(ctl, New Object() {New MouseEventArgs(MouseButtons.Left, 0, (p1.X + p2.X) \ 2, (p1.Y + p2.Y) \ 2, 0)})
                t.GetMethod("OnMouseMove", f).Invoke(ctl, New Object() {New MouseEventArgs(MouseButtons.Left, 0, p2.X, p2.Y, 0)})
                t.GetMethod("OnMouseUp", f).Invoke(ctl, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p2.X, p2.Y, 0)})
            End Sub)
    End Sub

    Private Shared Function LogCount(ByVal summary As String) As Integer
        ' Counts exact Summary matches across the whole log. Tests take a count before acting and
        ' compare it afterwards.
        Return InstServer.StatusLogEntries.Count(Function(s) s.Summary = summary)
    End Function

    ''' <summary>Sets the changed range, runs the work, and restores range and dispersion mode.</summary>
    Private Shared Sub OnChangedRange(ByVal work As Action, Optional ByVal mode As eDispersionMode = eDispersionMode.Swept)
        ' Remembers the range and mode so they can be restored.
        Dim oldStart As Double = Settings.XAxisParams.XAxisStart
        Dim oldStop As Double = Settings.XAxisParams.XAxisStop
        Dim oldMode As eDispersionMode = Settings.DispersionMode
        Try
            ProgramFixture.OnUI(Sub()
                                    Settings.XAxisParams.XAxisStart = RangeStart
                                    Settings.XAxisParams.XAxisStop = RangeStop
                                    ' The mode decides what the measurement runs. It is Swept
                                    ' unless the test passes another mode.
                                    Settings.DispersionMode = mode
                                End Sub)
            work()
        Finally
            ' If the work left a measurement running, for example after a failed assert mid-sweep,
            ' Cancel stops it before the settings are restored.
            If InstServer.EngineState <> enumEngineState.Idle Then ProgramFixture.Press(KeyCodes.FPKEY.ACTION_CANCEL)
            ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 20)
            ProgramFixture.OnUI(Sub()
                                    Settings.XAxisParams.XAxisStop = oldStop
                                    Settings.XAxisParams.XAxisStart = oldStart
                                    Settings.DispersionMode = oldMode
                                End Sub)
        End Try
    End Sub

    Private Shared Sub MeasureAndWait()
        ProgramFixture.Press(KeyCodes.FPKEY.ACTION_MEASURE)
        ' Waits for both the engine state and the fixture to report idle (limit 20).
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso ProgramFixture.IsIdle(), 20)
    End Sub
#End Region

#Region "Jobs"
    ''' <summary>J3: Begin measurement [60] sweeps the set range; progress, sweep line, traces, log.</summary>
    <Fact>
    Public Sub MeasureKeySweepsTheChangedRangeAndDrawsTheTraces()
        OnChangedRange(
            Sub()
                ' Counts taken before the press, so exactly one new start entry and one new
                ' completion entry can be checked.
                Dim started As Integer = LogCount("Measurement In Progress")
                Dim completed As Integer = LogCount("Measurement Complete")
                ProgramFixture.Press(KeyCodes.FPKEY.ACTION_MEASURE)

                ' While it runs: time estimate on the progress bar, sweep line inside the range
                Dim caption As String = Nothing
                Dim line As Double = Double.NaN
                ' Polls the UI until four things hold: the progress panel shows, Start is
                ' disabled, the slide caption ends in " sec", and the first graph's cursor 1 is
                ' visible past the range start. The caption and line keep the last values read,
                ' for the asserts that follow.
                ProgramFixture.WaitFor(Function()
                                           Return ProgramFixture.OnUI(Function()
                                                                          caption = MainForm.UcStatusRow1.AxCWSlide1.Caption
                                                                          line = Graph(0).AxCWGraph1.Cursors.Item(1).XPosition
                                                                          Return MainForm.UcStatusRow1.pnlProgress.Visible AndAlso Not MainForm.tbtnStart.Enabled AndAlso
                                                                              caption.EndsWith(" sec") AndAlso line > RangeStart AndAlso Graph(0).AxCWGraph1.Cursors.Item(1).Visible
                                                                      End Function)
                                       End Function, 10)
                Assert.StartsWith("Estimated Time: ", caption)
                Assert.InRange(line, RangeStart, RangeStop)

                ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 20)
                Assert.Equal(started + 1, LogCount("Measurement In Progress"))
                Assert.Equal(completed + 1, LogCount("Measurement Complete"))
                ' The results cover exactly the set range, to 6 decimal places.
                Assert.Equal(RangeStart, Results.XStart, 6)
                Assert.Equal(RangeStop, Results.XStop, 6)
                Dim gd() As Double = Results.Port1.GD.RawData
                ' A complete swept measurement fills every trace point. The count equals the
                ' swept-mode point setting and no point is NaN.
                Assert.Equal(CInt(Settings.Resolution.TracePointsSweptMode), gd.Length)
                Assert.DoesNotContain(gd, Function(v) Double.IsNaN(v))

                ProgramFixture.OnUI(Sub()
                                        Assert.False(MainForm.UcStatusRow1.pnlProgress.Visible)
                                        ' The graphs show the range measured and the labels of the traces
                                        For i As Integer = 0 To 3
                                            ' Each graph's X axis lies within the range, with
                                            ' 0.001 slack at each end.
                                            Dim x As ODAGraph.AxisEndPoints = Graph(i).GetAxisRange(ODAGraph.eAxisType.XAxis)
                                            Assert.InRange(x.MinValue, RangeStart - 0.001, RangeStop)
                                            Assert.InRange(x.MaxValue, RangeStart, RangeStop + 0.001)
                                            ' The label above trace A shows the Label of the
                                            ' graph's first trace.
                                            Assert.Equal(ODADisp(i)(0).Label, TraceLabel(Graph(i), 1).Text)
                                        Next
                                        ' In the default display, the first trace of the second
                                        ' graph is port 1 GD.
                                        Assert.Equal("Port 1: GD (ps)", ODADisp(1)(0).Label)
                                    End Sub)
            End Sub)
    End Sub

    ''' <summary>J4: Cancel [61] (toolbar Stop) stops a running sweep and returns to idle.</summary>
    <Fact>
    Public Sub StopDuringSweepCancelsAndReturnsToIdle()
        OnChangedRange(
            Sub()
                Dim canceled As Integer = LogCount("Measurement Canceled")
                ' Starts the measurement from the toolbar rather than the key.
                ClickToolbar(MainForm.tbtnStart)
                ' Waiting until point 10 has a value shows the sweep is part way through.
                ProgramFixture.WaitFor(Function() Not Double.IsNaN(Results.Port1.GD.RawData(10)), 10)
                Assert.Equal(enumEngineState.Measuring, InstServer.EngineState)
                ' A second start while measuring is ignored
                ProgramFixture.Press(KeyCodes.FPKEY.ACTION_MEASURE)
                ' Stops from the toolbar. The Measurement Canceled entry can arrive shortly after
                ' idle, so it gets its own wait (limit 5).
                ClickToolbar(MainForm.tbtnStop)
                ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 10)
                ProgramFixture.WaitFor(Function() LogCount("Measurement Canceled") = canceled + 1, 5)
                ' The cancel leaves unmeasured points as NaN, including the last one.
                Assert.True(Double.IsNaN(Results.Port1.GD.RawData(Results.Port1.GD.RawData.Length - 1)))
                ' After the cancel, Stop is disabled and the progress panel is hidden.
                Assert.True(ProgramFixture.OnUI(Function() Not MainForm.tbtnStop.Enabled AndAlso Not MainForm.UcStatusRow1.pnlProgress.Visible))
            End Sub)
    End Sub

    ''' <summary>J26: Setup > Trigger [73], Repeat sweeps again and again until Cancel; toolbar Repeat toggles back.</summary>
    <Fact>
    Public Sub RepeatTriggerSweepsUntilCanceled()
        OnChangedRange(
            Sub()
                ' The first press opens the trigger panel, Repeat is chosen there, and the second
                ' press closes it. The choice then shows in the settings and on the pushed toolbar
                ' Repeat button.
                ProgramFixture.Press(KeyCodes.FPKEY.SETUP_TRIGGER)
                Assert.Equal(DisplayUI.PanelName.setupTrigger, UIManager.CurrentPanel)
                ProgramFixture.OnUI(Sub() MainForm.UcTrigger1.radRepeat.Checked = True)
                ProgramFixture.Press(KeyCodes.FPKEY.SETUP_TRIGGER)
                Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
                Assert.Equal(eTriggerType.Repeat, Settings.TriggerModeParams.TriggerType)
                Assert.True(ProgramFixture.OnUI(Function() MainForm.tbtnRepeat.Pushed))
                Try
                    ' Counts the per-sweep log entry. At least two new entries show that one
                    ' Measure press ran repeated sweeps.
                    Dim sweeps As Integer = LogCount("Acquiring Swept Data - GD & Gain/Loss")
                    ProgramFixture.Press(KeyCodes.FPKEY.ACTION_MEASURE)
                    ProgramFixture.WaitFor(Function() LogCount("Acquiring Swept Data - GD & Gain/Loss") >= sweeps + 2, 15)
                    ' Still measuring after two sweeps: Repeat does not end by itself, so Cancel
                    ' is needed.
                    Assert.Equal(enumEngineState.Measuring, InstServer.EngineState)
                    ProgramFixture.Press(KeyCodes.FPKEY.ACTION_CANCEL)
                    ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 10)
                Finally
                    ' Clicking the pushed Repeat button sets the trigger back to Single, which the
                    ' following asserts check on both the setting and the panel's radio button.
                    ClickToolbar(MainForm.tbtnRepeat)
                End Try
                Assert.Equal(eTriggerType.Single, Settings.TriggerModeParams.TriggerType)
                Assert.True(ProgramFixture.OnUI(Function() MainForm.UcTrigger1.radSingle.Checked AndAlso Not MainForm.tbtnRepeat.Pushed))
            End Sub)
    End Sub

    ''' <summary>J36: Change view [67] cycles 1/2/4 graphs; Tab; clicking a label; zoom and pan tools.</summary>
    <Fact>
    Public Sub ChangeViewSelectionAndMouseToolsActOnTheGraphs()
        OnChangedRange(
            Sub()
                MeasureAndWait()
                ' Counts visible graph controls on the UI thread each time it is called.
                Dim visible As Func(Of Integer) = Function() ProgramFixture.OnUI(Function() Enumerable.Range(0, 4).Count(Function(i) Graph(i).Visible))
                ' Starting from Large (4 graphs), each press steps through Single (1), Half (2)
                ' and back to Large (4).
                Assert.Equal(eLayoutMode.Large, ODADisp.GraphLayout)
                ProgramFixture.Press(KeyCodes.FPKEY.NAV_CHANGEVIEW)
                Assert.Equal(eLayoutMode.Single, ODADisp.GraphLayout) : Assert.Equal(1, visible())
                ProgramFixture.Press(KeyCodes.FPKEY.NAV_CHANGEVIEW)
                Assert.Equal(eLayoutMode.Half, ODADisp.GraphLayout) : Assert.Equal(2, visible())
                ProgramFixture.Press(KeyCodes.FPKEY.NAV_CHANGEVIEW)
                Assert.Equal(eLayoutMode.Large, ODADisp.GraphLayout) : Assert.Equal(4, visible())

                Dim oldTrace As Integer = ODADisp.CurrentTrace
                Try
                    ' Clicking trace B's label of the lower right graph selects trace 7; Tab goes on to 0
                    ProgramFixture.OnUI(Sub()
                                            Dim lbl As Label = TraceLabel(Graph(3), 2)
                                            ' Invokes the protected OnClick on the label, so its
                                            ' Click handlers run as they would for a mouse click.
                                            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lbl, New Object() {EventArgs.Empty})
                                        End Sub)
                    Assert.Equal(7, ODADisp.CurrentTrace)
                    Assert.Equal(ucODAGraph.Trace.TraceB, Graph(3).CurrentTrace)
                    ' Tab goes through the form's private KeyDown handler, called by reflection
                    ' with a Tab key event.
                    ProgramFixture.OnUI(Sub() MainForm.GetType().GetMethod("formMain_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MainForm, New Object() {MainForm, New KeyEventArgs(Keys.Tab)}))
                    Assert.Equal(0, ODADisp.CurrentTrace)
                    ' Moving the selection to trace 0 leaves the lower right graph with no
                    ' selected trace.
                    Assert.Equal(ucODAGraph.Trace.None, Graph(3).CurrentTrace)

                    ' Select tool: a click on an unselected graph selects its trace A
                    Drag(Graph(2).AxCWGraph1, 0.5, 0.5, 0.5, 0.5)
                    ' Graph index 2 holds traces 4 and 5, so its trace A is 4.
                    Assert.Equal(4, ODADisp.CurrentTrace)

                    ' Zoom X narrows X only; Zoom Y then narrows the selected trace's Y only; Pan moves X
                    Dim g As ucODAGraph = Graph(2)
                    ' Reads one axis range of graph index 2 on the UI thread.
                    Dim range As Func(Of ODAGraph.eAxisType, ODAGraph.AxisEndPoints) = Function(a) ProgramFixture.OnUI(Function() g.GetAxisRange(a))
                    Dim x0 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.XAxis), y0 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.LeftYAxis)
                    ClickToolbar(MainForm.tbtnZoomX)
                    ' Zoom X, dragged from 0.3 to 0.6 across, pulls both X ends inward and leaves
                    ' Y exactly as it was.
                    Drag(g.AxCWGraph1, 0.3, 0.4, 0.6, 0.6)
                    Dim x1 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.XAxis), y1 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.LeftYAxis)
                    Assert.True(x1.MinValue > x0.MinValue AndAlso x1.MaxValue < x0.MaxValue, "Zoom X")
                    Assert.Equal(y0.MinValue, y1.MinValue) : Assert.Equal(y0.MaxValue, y1.MaxValue)
                    ClickToolbar(MainForm.tbtnZoomY)
                    ' Zoom Y narrows the Y span and leaves the X minimum unchanged.
                    Drag(g.AxCWGraph1, 0.4, 0.3, 0.6, 0.6)
                    Dim y2 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.LeftYAxis)
                    Assert.True(y2.MaxValue - y2.MinValue < y1.MaxValue - y1.MinValue, "Zoom Y")
                    Assert.Equal(x1.MinValue, range(ODAGraph.eAxisType.XAxis).MinValue)
                    ClickToolbar(MainForm.tbtnPan)
                    ' Pan, dragged from 0.6 to 0.4 (right to left), moves the X window upward, so
                    ' both ends grow.
                    Drag(g.AxCWGraph1, 0.6, 0.5, 0.4, 0.5)
                    Dim x3 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.XAxis)
                    Assert.True(x3.MinValue > x1.MinValue AndAlso x3.MaxValue > x1.MaxValue, "Pan")
                    ClickToolbar(MainForm.tbtnZoomXY)
                    ' Zoom XY narrows both spans compared with the values before it.
                    Drag(g.AxCWGraph1, 0.3, 0.3, 0.7, 0.7)
                    Dim x4 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.XAxis), y4 As ODAGraph.AxisEndPoints = range(ODAGraph.eAxisType.LeftYAxis)
                    Assert.True(x4.MaxValue - x4.MinValue < x3.MaxValue - x3.MinValue, "Zoom XY x")
                    Assert.True(y4.MaxValue - y4.MinValue < y2.MaxValue - y2.MinValue, "Zoom XY y")
                Finally
                    ' Returns to the Select tool, autoscales every graph to undo the zooms and
                    ' pan, and restores the trace that was selected before.
                    ClickToolbar(MainForm.tbtnSelect)
                    ProgramFixture.OnUI(Sub()
                                            For i As Integer = 0 To 3 : ODADisp(i).Autoscale() : Next
                                            UIManager.ChangeSelectedTrace(oldTrace)
                                        End Sub)
                End Try
            End Sub)
    End Sub

    ''' <summary>J37: the info area's readouts after a polarization measurement.</summary>
    <Fact>
    Public Sub InfoAreaShowsReadoutsComputedFromTheMeasurement()
        ' Runs in stepped polarization mode, passed as OnChangedRange's mode argument, so the info
        ' area has DGD data for both ports.
        OnChangedRange(
            Sub()
                MeasureAndWait()
                ' The means skip NaN points, matching how the info area averages.
                Dim mean1 As Double = Results.Port1.PMD.RawData.Where(Function(v) Not Double.IsNaN(v)).Average()
                Dim mean2 As Double = Results.Port2.PMD.RawData.Where(Function(v) Not Double.IsNaN(v)).Average()
                Dim len1 As Double = Settings.Length.SpecifiedLengthPort1
                Dim len2 As Double = Settings.Length.SpecifiedLengthPort2
                ' Expected readouts in the info list's order, 0 to 6. PMD is mean DGD over the
                ' square root of the length in km: 0.5 ps over 4000 m gives 0.5 / sqrt(4) = 0.25
                ' ps/sqrt(km). "#.00" writes 0.5 V as ".50". The Length lines end in a space.
                Dim expected() As String = {
                    "Mod Bias: " & InstServer.NormState.NormalizationObj.ModBiasVoltage.RawDataValue.ToString("#.00") & " V",
                    "Length-1: " & len1.ToString("#0.000") & " m ",
                    "Length-2: " & len2.ToString("#0.000") & " m ",
                    "Mean DGD-1: " & mean1.ToString("#0.0000") & " ps",
                    "Mean DGD-2: " & mean2.ToString("#0.0000") & " ps",
                    "PMD-1: " & (mean1 / Math.Sqrt(len1 / 1000.0)).ToString("#0.0000") & " ps/sqrt(km)",
                    "PMD-2: " & (mean2 / Math.Sqrt(len2 / 1000.0)).ToString("#0.0000") & " ps/sqrt(km)"}
                Dim shown As New List(Of String)
                ProgramFixture.OnUI(Sub()
                                        ' Selects each readout in turn, reads the label after
                                        ' each, then returns the combo to the first readout.
                                        For i As Integer = 0 To 6
                                            MainForm.cmbInfoArea.SelectedIndex = i
                                            shown.Add(MainForm.lblInfoArea.Text)
                                        Next
                                        MainForm.cmbInfoArea.SelectedIndex = 0
                                    End Sub)
                Assert.Equal(expected, shown.ToArray())
                ' The mean must be a real positive value. A NaN fails InRange.
                Assert.InRange(mean1, 0.0001, 100)

                ' A zero length gives no PMD coefficient.
                ProgramFixture.OnUI(Sub()
                                        ' A zero length would divide by zero in the formula, so
                                        ' the info area shows N/A instead.
                                        Settings.Length.SpecifiedLengthPort1 = 0
                                        Settings.Length.SpecifiedLengthPort2 = 0
                                        Try
                                            MainForm.cmbInfoArea.SelectedIndex = 5
                                            Assert.Equal("PMD-1: N/A", MainForm.lblInfoArea.Text)
                                            MainForm.cmbInfoArea.SelectedIndex = 6
                                            Assert.Equal("PMD-2: N/A", MainForm.lblInfoArea.Text)
                                        Finally
                                            Settings.Length.SpecifiedLengthPort1 = len1
                                            Settings.Length.SpecifiedLengthPort2 = len2
                                            MainForm.cmbInfoArea.SelectedIndex = 0
                                        End Try
                                    End Sub)
            End Sub, eDispersionMode.SteppedPolarization)
    End Sub
#End Region

#Region "Rules"
    ''' <summary>Trace labels from port, measurement type and the CD coefficient conversion.</summary>
    <Theory>
    <InlineData(eODAPort.Port1, eMeasurementType.GD, False, "Port 1: GD (ps)")>
    <InlineData(eODAPort.Port2, eMeasurementType.CD, False, "Port 2: CD (ps/nm)")>
    <InlineData(eODAPort.Port2, eMeasurementType.CD, True, "Port 2: CD Coeff. (ps/nm-km)")>
    <InlineData(eODAPort.Port1, eMeasurementType.PMD, False, "Port 1: DGD (ps)")>
    <InlineData(eODAPort.Port1, eMeasurementType.PDL, False, "Port 1: PDL (dB)")>
    <InlineData(eODAPort.Port2, eMeasurementType.GainLoss, False, "Port 2: Gain/Loss (dB)")>
    <InlineData(eODAPort.Port1, eMeasurementType.None, False, "Port 1: None ()")>
    Public Sub TraceLabelFollowsPortTypeAndCoefficient(ByVal port As eODAPort, ByVal type As eMeasurementType, ByVal coeff As Boolean, ByVal expected As String)
        ' Trace B of graph index 3. The test sets its port, type and coefficient flag, notifies
        ' the graph, and checks both the trace's Label and the label control.
        Dim t As ODATrace = ODADisp(3)(1)
        Dim oldPort As eODAPort = t.Port, oldType As eMeasurementType = t.MeasurementType, oldCoeff As Boolean = t.ConvertToCDCoeff
        Try
            Dim shown As String = ProgramFixture.OnUI(Function()
                                                          t.Port = port
                                                          t.MeasurementType = type
                                                          t.ConvertToCDCoeff = coeff
                                                          ' TracePropertiesChanged makes the graph refresh the
                                                          ' label shown above the trace. For example, Port 2
                                                          ' CD with the coefficient flag set gives "Port 2: CD
                                                          ' Coeff. (ps/nm-km)". The type None gives empty
                                                          ' units in the parentheses.
                                                          ODADisp(3).TracePropertiesChanged(t)
                                                          Return TraceLabel(Graph(3), 2).Text
                                                      End Function)
            Assert.Equal(expected, t.Label)
            Assert.Equal(expected, shown)
        Finally
            ProgramFixture.OnUI(Sub()
                                    ' Puts the trace's properties back and notifies the graph
                                    ' again, so its label matches once more.
                                    t.ConvertToCDCoeff = oldCoeff
                                    t.MeasurementType = oldType
                                    t.Port = oldPort
                                    ODADisp(3).TracePropertiesChanged(t)
                                End Sub)
        End Try
    End Sub

    ''' <summary>Mean DGD averages the valid (non-NaN) points; no data or no valid point gives NaN.</summary>
    <Fact>
    Public Sub MeanDGDAveragesOnlyValidPoints()
        ' Port 1's PMD data is swapped for each case and restored in Finally.
        Dim pmd As ODABaseResults = Results.Port1.PMD
        Dim old() As Double = pmd.RawData
        Try
            ' {1, NaN, 3} averages 1 and 3 to 2. A single value is its own mean. All-NaN, empty
            ' and Nothing data each give NaN.
            Dim cases As New List(Of KeyValuePair(Of Double(), Double)) From {
                New KeyValuePair(Of Double(), Double)(New Double() {1.0, Double.NaN, 3.0}, 2.0),
                New KeyValuePair(Of Double(), Double)(New Double() {0.25}, 0.25),
                New KeyValuePair(Of Double(), Double)(New Double() {Double.NaN, Double.NaN}, Double.NaN),
                New KeyValuePair(Of Double(), Double)(New Double() {}, Double.NaN),
                New KeyValuePair(Of Double(), Double)(Nothing, Double.NaN)}
            For Each c As KeyValuePair(Of Double(), Double) In cases
                pmd.RawData = c.Key
                Assert.Equal(c.Value, UIManager.CalculateMeanDGD(eODAPort.Port1))
                ' Idle: the info area reads the same value
                Assert.Equal(c.Value, UIManager.MeanDGD1)
            Next
        Finally
            pmd.RawData = old
        End Try
    End Sub

    ''' <summary>Graph sizes per layout: they tile the graph area, which stays clear of the status row.</summary>
    <Fact>
    Public Sub LayoutsTileTheGraphAreaAboveTheStatusRow()
        Dim oldTrace As Integer = ODADisp.CurrentTrace
        Try
            ProgramFixture.OnUI(
                Sub()
                    ' The graph area's size before any layout change. Every expected bound below
                    ' is derived from it.
                    Dim area As Size = MainForm.pnlGraph.Size
                    Assert.True(MainForm.pnlGraph.Bottom <= MainForm.UcStatusRow1.Top, "graph area overlaps the status row")
                    ' Trace 5 is on graph index 2 (5 \ 2), so the one-graph view shows that graph.
                    UIManager.ChangeSelectedTrace(5)
                    UIManager.ToggleLayout(eLayoutMode.Single)
                    Assert.Equal(New Integer() {2}, Enumerable.Range(0, 4).Where(Function(i) Graph(i).Visible).ToArray())
                    ' Single shows only graph index 2, filling the whole area.
                    Assert.Equal(area, Graph(2).Size)
                    UIManager.ToggleLayout(eLayoutMode.Half)
                    Assert.Equal(New Integer() {2, 3}, Enumerable.Range(0, 4).Where(Function(i) Graph(i).Visible).ToArray())
                    ' Half stacks graphs 2 and 3. For an 800 by 600 area, graph 2 is (0, 0, 800,
                    ' 300) and graph 3 is (0, 299, 799, 302), starting one pixel above the
                    ' midpoint and slightly overlapping.
                    Assert.Equal(New Rectangle(0, 0, area.Width, area.Height \ 2), Graph(2).Bounds)
                    Assert.Equal(New Rectangle(0, area.Height \ 2 - 1, area.Width - 1, area.Height \ 2 + 2), Graph(3).Bounds)
                    UIManager.ToggleLayout(eLayoutMode.Large)
                    ' Large overlaps quarters by a pixel or two. For 800 by 600, w is 402 and h is
                    ' 300, giving graph 0 (0, 0, 402, 300), 1 (0, 299, 402, 302), 2 (400, 0, 401,
                    ' 300) and 3 (400, 299, 401, 302).
                    Dim w As Integer = area.Width \ 2 + 2, h As Integer = area.Height \ 2
                    Assert.Equal(New Rectangle(0, 0, w, h), Graph(0).Bounds)
                    Assert.Equal(New Rectangle(0, h - 1, w, h + 2), Graph(1).Bounds)
                    Assert.Equal(New Rectangle(w - 2, 0, w - 1, h), Graph(2).Bounds)
                    Assert.Equal(New Rectangle(w - 2, h - 1, w - 1, h + 2), Graph(3).Bounds)
                    ' The four graphs cover the area up to its right and bottom edges
                    Assert.InRange(Graph(3).Right, area.Width - 2, area.Width + 1)
                    Assert.InRange(Graph(3).Bottom, area.Height - 1, area.Height + 1)
                End Sub)
        Finally
            ProgramFixture.OnUI(Sub()
                                    ' Restores the Large layout and the earlier trace selection.
                                    UIManager.ToggleLayout(eLayoutMode.Large)
                                    UIManager.ChangeSelectedTrace(oldTrace)
                                End Sub)
        End Try
    End Sub

    ''' <summary>Next and previous trace visit every visible trace once per cycle, in the documented orders; Up and Down move between graphs.</summary>
    <Theory>
    <InlineData(eLayoutMode.Single, "0,1,0", "0,1,0")>
    <InlineData(eLayoutMode.Half, "0,1,2,3,0", "0,3,2,1,0")>
    <InlineData(eLayoutMode.Large, "0,1,4,5,2,3,6,7,0", "0,7,6,3,2,5,4,1,0")>
    Public Sub NextAndPreviousTraceCycles(ByVal layout As eLayoutMode, ByVal nextOrder As String, ByVal prevOrder As String)
        Dim oldTrace As Integer = ODADisp.CurrentTrace
        Try
            ' Starts from trace 0 in the given layout and presses next or previous one time fewer
            ' than the number of entries in nextOrder. A full cycle therefore ends back at 0. In
            ' Large, next goes across the top row and then the bottom row (graphs 0, 2, 1, 3).
            Dim walk As Func(Of Boolean, String) =
                Function(forward)
                    Return ProgramFixture.OnUI(Function()
                                                   UIManager.ChangeSelectedTrace(0)
                                                   UIManager.ToggleLayout(layout)
                                                   Dim seen As New List(Of Integer) From {ODADisp.CurrentTrace}
                                                   ' The loop starts at 2 because the starting trace is
                                                   ' recorded before any step.
                                                   For i As Integer = 2 To nextOrder.Split(","c).Length
                                                       If forward Then UIManager.nextTrace() Else UIManager.prevTrace()
                                                       seen.Add(ODADisp.CurrentTrace)
                                                       ' The selected trace is always on a visible graph
                                                       Assert.True(Graph(ODADisp.CurrentTrace \ 2).Visible)
                                                   Next
                                                   Return String.Join(",", seen)
                                               End Function)
                End Function
            Assert.Equal(nextOrder, walk(True))
            Assert.Equal(prevOrder, walk(False))
            ' Up then Down comes back to the trace it left; the one-graph view has nowhere to go.
            ProgramFixture.OnUI(Sub() UIManager.ChangeSelectedTrace(1))
            ProgramFixture.Press(KeyCodes.FPKEY.NAV_UP)
            ProgramFixture.Press(KeyCodes.FPKEY.NAV_DOWN)
            Assert.Equal(1, ODADisp.CurrentTrace)
        Finally
            ' Restores the earlier trace selection and the Large layout.
            ProgramFixture.OnUI(Sub()
                                    UIManager.ChangeSelectedTrace(oldTrace)
                                    UIManager.ToggleLayout(eLayoutMode.Large)
                                End Sub)
        End Try
    End Sub

    ''' <summary>Time estimate on the progress bar: seconds, minutes, hours, under a second.</summary>
    <Theory>
    <InlineData(500, "Estimated Time:  < 1 sec")>
    <InlineData(45000, "Estimated Time: 45 sec")>
    <InlineData(90000, "Estimated Time: 2 min")>
    <InlineData(5400000, "Estimated Time: 1.5 hrs")>
    Public Sub TimeEstimateCaption(ByVal ms As Integer, ByVal expected As String)
        ' Feeds an estimate to the handler, reads the caption, then resets and hides the progress
        ' bar so the test leaves nothing shown. 500 ms gives "< 1 sec" after a double space, 90 s
        ' (1.5 min) is rounded to "2 min", and 5,400,000 ms is shown as "1.5 hrs".
        Dim caption As String = ProgramFixture.OnUI(Function()
                                                        UIManager.EventHandler_EstimatedTestTime("Swept GD/CD Measurement", TimeSpan.FromMilliseconds(ms))
                                                        Dim c As String = MainForm.UcStatusRow1.AxCWSlide1.Caption
                                                        MainForm.ResetProgressBar()
                                                        MainForm.HideProgressBar()
                                                        Return c
                                                    End Function)
        Assert.Equal(expected, caption)
    End Sub
#End Region
End Class
