' Checks the display panels of the user interface against a real sweep, and the numeric rules
' behind them. Each job test first makes sure a measurement exists (EnsureMeasured). It then opens
' a panel by selecting a trace and pressing a front-panel key (Open), sets the panel's controls
' inside ProgramFixture.OnUI, and compares graph ranges, marker indexes and trace data with the
' results in Res. All tests share one program and its display state through the xUnit "Program"
' collection, so each one puts back what it changed in a Finally block: it closes the panel,
' autoscales the graphs, or restores raw data, length settings and trace modes. The rule tests
' feed known axis settings or data and check the expected numbers.
Imports System.Linq
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Display jobs (X and Y scale, autoscale, markers, define trace, smooth and curve fit) on a
''' measurement made with the instrument stand-in, and the rules they rest on.
''' </summary>
<Collection("Program")>
Public Class DisplayTests
    ''' <summary>
    ''' The constructor takes the shared ProgramFixture only so that xUnit injects it. The tests
    ''' reach the program through InstServer, ODADisp, UIManager and MainForm instead.
    ''' </summary>
    Public Sub New(ByVal program As ProgramFixture)
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' The getter runs on every access, so a read after Measure sees the results of that sweep
    ''' rather than a copy taken earlier.
    ''' </summary>
    Private Shared ReadOnly Property Res() As ODAMeasResults
        Get
            Return InstServer.MeasState.MeasurementObj.Results
        End Get
    End Property

    ''' <summary>
    ''' Returns False for null, for a single value and for an array holding any NaN. Measure waits
    ''' on this test and EnsureMeasured checks with it.
    ''' </summary>
    Private Shared Function HasData(ByVal data() As Double) As Boolean
        If data Is Nothing OrElse data.Length < 2 Then Return False
        For Each v As Double In data
            If Double.IsNaN(v) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Runs a sweep (Measure key) and waits for it to be drawn.</summary>
    Private Shared Sub Measure()
        ' Waits for the program to be idle before pressing Measure, so the key never lands while a
        ' sweep is still running.
        ProgramFixture.WaitFor(AddressOf ProgramFixture.IsIdle, 30)
        ProgramFixture.Measure()
        ' The sweep counts as drawn once port 1 group delay is complete. Gain and CD are not
        ' waited on here.
        ProgramFixture.WaitFor(Function() HasData(Res.Port1.GD.RawData), 30)
    End Sub

    Private Shared Sub EnsureMeasured()
        ' Measures only when port 1 GD, Gain or CD lacks data. Otherwise tests reuse the previous
        ' sweep, including any raw data that an earlier test changed and put back.
        If Not (HasData(Res.Port1.GD.RawData) AndAlso HasData(Res.Port1.Gain.RawData) AndAlso HasData(Res.Port1.CD.RawData)) Then Measure()
    End Sub

    ''' <summary>Selects trace 0-7 (graph = index \ 2) and opens the panel of the key.</summary>
    Private Shared Sub Open(ByVal trace As Integer, ByVal key As KeyCodes.FPKEY)
        ' Clearing the current panel first makes the key press open its panel fresh for the newly
        ' selected trace. For example, trace 3 is graph 3 \ 2 = 1, trace B, which is
        ' ODADisp(1)(1).
        ProgramFixture.OnUI(Sub()
                                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
                                UIManager.ChangeSelectedTrace(trace)
                                UIManager.AnnounceButtonPress(key)
                            End Sub)
    End Sub

    Private Shared Sub ClosePanel()
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
    End Sub

    Private Shared Function GraphUI(ByVal g As Integer) As ucODAGraph
        ' The graph control of display graph g. The tests read its axis ranges and plotted arrays
        ' directly.
        Return ODADisp(g).MyUIGraph
    End Function

    ''' <summary>Autoscaled Y: span at least the data's, centre within a quarter division.</summary>
    Private Shared Sub AssertCovers(ByVal r As ODAGraph.AxisEndPoints, ByVal data() As Double)
        ' The axis span must be at least the data's max minus min.
        Assert.True(r.Range() >= data.Max() - data.Min())
        ' Range/40 is a quarter of one of the graph's ten divisions. For example, an axis from -5
        ' to 5 lets the two midpoints differ by up to 0.25.
        Assert.InRange((r.MinValue + r.MaxValue) / 2 - (data.Min() + data.Max()) / 2, -r.Range() / 40, r.Range() / 40)
    End Sub

    Private Shared Sub FullWidthAll()
        ProgramFixture.OnUI(Sub()
                                For g As Integer = 0 To 3
                                    ' Autoscales all four graphs so that later tests start from
                                    ' full width.
                                    ODADisp(g).Autoscale()
                                Next
                            End Sub)
    End Sub
#End Region

#Region "Jobs"
    <Fact>
    Public Sub J27_XScaleCouplesFieldsAndDrivesGraphs()
        EnsureMeasured()
        ' Trace 0 opens the X scale panel for graph 0.
        Open(0, KeyCodes.FPKEY.DISP_X)
        Dim p As ucXScale = MainForm.UcXScale1
        Try
            ProgramFixture.OnUI(Sub()
                                    Assert.Equal(DisplayUI.PanelName.dispXScale, UIManager.CurrentPanel)
                                    ' With start 1530 and stop 1560, the coupled fields must read
                                    ' span 30 and centre 1545.
                                    p.AxNumStart.Value = 1530
                                    p.axNumStop.Value = 1560
                                    Assert.Equal(1530.0, ODADisp(0).XStart, 6)
                                    Assert.Equal(30.0, CDbl(p.axNumSpan.Value), 6)
                                    Assert.Equal(1545.0, CDbl(p.axNumCenter.Value), 6)
                                    p.axNumCenter.Value = 1550        ' moves the window
                                    ' The centre moves to 1550 and the span stays 30, so the
                                    ' window becomes 1535 to 1565.
                                    Assert.Equal(1535.0, ODADisp(0).XStart, 6)
                                    Assert.Equal(1565.0, ODADisp(0).XStop, 6)
                                    p.axNumSpan.Value = 10            ' resizes about the centre
                                    ' A span of 10 about centre 1550 gives 1545 to 1555. The graph
                                    ' control's own X axis is checked as well.
                                    Assert.Equal(1545.0, ODADisp(0).XStart, 6)
                                    Assert.Equal(1555.0, GraphUI(0).GetAxisRange(ODAGraph.eAxisType.XAxis).MaxValue, 6)
                                    p.axNumCenter.Value = 1570        ' further than the span
                                    ' A centre of 1570 moves the window by 20, more than its span,
                                    ' and still keeps the span at 10: 1565 to 1575.
                                    Assert.Equal(1565.0, ODADisp(0).XStart, 6)
                                    Assert.Equal(10.0, CDbl(p.axNumSpan.Value), 6)
                                    p.axNumCenter.Value = 1550
                                    ' The centre is set back to 1550 so that Sync All copies the
                                    ' window 1545 to 1555 to every graph.
                                    p.btnSyncAll.PerformClick()
                                    For g As Integer = 0 To 3
                                        Assert.Equal(1545.0, ODADisp(g).XStart, 6)
                                        Assert.Equal(1555.0, ODADisp(g).XStop, 6)
                                    Next
                                    p.btnFullWidth.PerformClick()
                                    ' Full width returns graph 0 to the measured XStart/XStop, and
                                    ' the Stop field follows.
                                    Assert.Equal(Res.XStart, ODADisp(0).XStart, 6)
                                    Assert.Equal(Res.XStop, CDbl(p.axNumStop.Value), 6)
                                    p.chkSnap.Checked = False
                                    ' The snap box switches horizontal snapping between NoSnap and
                                    ' ExtraFine.
                                    Assert.Equal(ODADisplay.eSnapMode.NoSnap, ODADisp.AxisSnapHorizontal)
                                    p.chkSnap.Checked = True
                                    Assert.Equal(ODADisplay.eSnapMode.ExtraFine, ODADisp.AxisSnapHorizontal)
                                End Sub)
        Finally
            ' Closes the panel and restores full width for all graphs, so the narrowed X windows
            ' do not reach other tests.
            ClosePanel()
            FullWidthAll()
        End Try
    End Sub

    <Fact>
    Public Sub XScaleFieldsAndUnitsLieInsideTheWindow()
        Open(0, KeyCodes.FPKEY.DISP_X)
        Try
            ProgramFixture.OnUI(Sub()
                                    Dim p As ucXScale = MainForm.UcXScale1
                                    For Each c As Control In New Control() {p.AxNumStart, p.axNumStop, p.axNumCenter, p.axNumSpan, p.Label5, p.Label6, p.Label7, p.Label8}
                                        ' Control bounds are relative to the parent panel. They
                                        ' are mapped through screen coordinates into MainForm's
                                        ' client coordinates before the containment check.
                                        Dim r As Rectangle = MainForm.RectangleToClient(c.Parent.RectangleToScreen(c.Bounds))
                                        Assert.True(MainForm.ClientRectangle.Contains(r), c.Name & " at " & r.ToString())
                                    Next
                                End Sub)
        Finally
            ClosePanel()
        End Try
    End Sub

    <Fact>
    Public Sub J28_YScaleSetsReferenceScalePositionAndFullRange()
        EnsureMeasured()
        Open(0, KeyCodes.FPKEY.DISP_Y)
        Dim p As ucYScale = MainForm.UcYScale1
        Try
            ProgramFixture.OnUI(Sub()
                                    ' Reference -4.5 at division 2, 0.1 per division: the bottom
                                    ' is -4.5 - 2 × 0.1 = -4.7 and the top is -4.7 + 10 × 0.1 =
                                    ' -3.7.
                                    p.AxNumRefLevel.Value = -4.5
                                    p.AxNumUnitsPerDiv.Value = 0.1
                                    p.AxNumRefLevelPos.Value = 2
                                    Dim r As ODAGraph.AxisEndPoints = GraphUI(0).GetAxisRange(ODAGraph.eAxisType.LeftYAxis)
                                    Assert.Equal(-4.7, r.MinValue, 6)
                                    Assert.Equal(-3.7, r.MaxValue, 6)
                                    ' Graph 0 trace A shows port 1 gain, so full range must cover
                                    ' the Gain data.
                                    p.btnFullRange.PerformClick()
                                    ' The full range: 10 snapped divisions over the measured points, centred on them.
                                    Dim data() As Double = Res.Port1.Gain.RawData
                                    r = GraphUI(0).GetAxisRange(ODAGraph.eAxisType.LeftYAxis)
                                    AssertCovers(r, data)
                                    ' After full range, the units field shows the trace's new
                                    ' units per division. The reference level stays 2 divisions
                                    ' above the axis bottom, because the position set above is
                                    ' kept.
                                    Assert.Equal(ODADisp(0)(0).UnitsPerDivision, CDbl(p.AxNumUnitsPerDiv.Value), 9)
                                    Assert.Equal(r.MinValue + 2 * ODADisp(0)(0).UnitsPerDivision, ODADisp(0)(0).ReferenceLevel, 6)
                                    p.chkSnap.Checked = False
                                    ' Vertical snapping uses FivePerDecade when checked, unlike
                                    ' the ExtraFine of the X panel.
                                    Assert.Equal(ODADisplay.eSnapMode.NoSnap, ODADisp.AxisSnapVertical)
                                    p.chkSnap.Checked = True
                                    Assert.Equal(ODADisplay.eSnapMode.FivePerDecade, ODADisp.AxisSnapVertical)
                                    ' Leaves the reference position at 5, the middle of the ten
                                    ' divisions.
                                    p.AxNumRefLevelPos.Value = 5
                                End Sub)
        Finally
            ClosePanel()
            ' Autoscaling restores the Y scale changed above.
            FullWidthAll()
        End Try
    End Sub

    <Fact>
    Public Sub J29_AutoscalePanelToolbarAndGDOffset()
        EnsureMeasured()
        ' Trace 2 selects graph 1, whose trace A is the GD trace checked below.
        Open(2, KeyCodes.FPKEY.DISP_AUTOSCALE)
        Dim p As ucAutoscale = MainForm.UcAutoscale1
        Try
            ProgramFixture.OnUI(Sub()
                                    ' Narrows graph 1 in X and gives it a far-off Y scale
                                    ' (reference 1000, 0.001 per division), so that autoscale has
                                    ' something to undo.
                                    ODADisp(1).SetXCenter(1540, 2)
                                    ODADisp(1)(0).UpdateYAxis(1000, 0.001)
                                    ' Autoscale Trace must bring Y back around port 1 GD and X
                                    ' back to the measured start.
                                    p.btnTrace.PerformClick()
                                    Dim gd() As Double = Res.Port1.GD.RawData
                                    AssertCovers(GraphUI(1).GetAxisRange(ODAGraph.eAxisType.LeftYAxis), gd)
                                    Assert.Equal(Res.XStart, ODADisp(1).XStart, 6)
                                    ' Toolbar drop-down: all graphs
                                    For g As Integer = 0 To 3
                                        ODADisp(g).SetXCenter(1540, 2)
                                    Next
                                    ' Menu item 2 autoscales all four graphs; each graph's stop
                                    ' must return to the measured XStop.
                                    MainForm.mnuAutoscale.MenuItems(2).PerformClick()
                                    For g As Integer = 0 To 3
                                        Assert.Equal(Res.XStop, ODADisp(g).XStop, 6)
                                    Next
                                    ' During measurement: panel check box, display setting and menu check agree
                                    Dim before As Boolean = ODADisp.AutoscaleDuringMeasurement
                                    ' Menu item 4 toggles autoscale during measurement. The
                                    ' display setting, the menu check and the panel box must all
                                    ' change together, and the panel box sets it back.
                                    MainForm.mnuAutoscale.MenuItems(4).PerformClick()
                                    Assert.Equal(Not before, ODADisp.AutoscaleDuringMeasurement)
                                    Assert.Equal(Not before, MainForm.mnuAutoscale.MenuItems(4).Checked)
                                    Assert.Equal(Not before, p.chkAfterNewData.Checked)
                                    p.chkAfterNewData.Checked = before
                                    Assert.Equal(before, MainForm.mnuAutoscale.MenuItems(4).Checked)
                                    ' Selects the minimum-point GD offset. The check at 560 reads
                                    ' it back from the server's measurement settings.
                                    p.radMinimum.Checked = True
                                End Sub)
            Assert.Equal(ODASensitivity.eGDOffsetMode.MinPoint, InstServer.MeasState.MeasurementObj.Settings.Sensitivity.GDOffsetMode)
            Measure()
            ' With MinPoint, the new sweep's lowest GD value is 0.
            Assert.Equal(0.0, Res.Port1.GD.RawData.Min(), 9)
            ProgramFixture.OnUI(Sub() p.radCenter.Checked = True)
            Measure()
            Dim c() As Double = Res.Port1.GD.RawData
            ' With the centre offset, the middle point is 0. For example, 401 points give index
            ' 401 \ 2 = 200.
            Assert.Equal(0.0, c(c.Length \ 2), 9)
        Finally
            ' The GD offset mode is not reset here; it stays at the centre mode selected above.
            ClosePanel()
        End Try
    End Sub

    <Fact>
    Public Sub J30_MarkerSetupShowsMarkersReadoutsAndDelta()
        EnsureMeasured()
        Open(0, KeyCodes.FPKEY.DISP_MARKERSETUP)
        Dim p As ucMarkerSetup = MainForm.UcMarkerSetup1
        Try
            ProgramFixture.OnUI(Sub()
                                    Dim t As ODATrace = ODADisp(0)(0)
                                    Assert.Equal(ODATrace.eMarkerMode.DefaultMarkers, t.MarkerMode)
                                    Dim inc As Double = Res.XIncrement
                                    ' Places marker 1 on point 100 and marker 2 on point 300 of
                                    ' the measured X grid.
                                    p.AxNumX1.Value = Res.XStart + 100 * inc
                                    p.AxNumX2.Value = Res.XStart + 300 * inc
                                    Dim gain() As Double = Res.Port1.Gain.RawData
                                    Assert.Equal(100, ODADisp(0).GetMarkerPointIndex(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1))
                                    Assert.Equal(gain(300), t.Marker2Y, 9)
                                    Dim g As ucODAGraph = GraphUI(0)
                                    ' Annotation 9 shows the marker delta: X difference 200 ×
                                    ' XIncrement and Y difference gain(300) - gain(100), formatted
                                    ' by the graph's own FormatCaptionText.
                                    Assert.Equal(g.FormatCaptionText(200 * inc, gain(300) - gain(100)), g.AxCWGraph1.Annotations.Item(9).Caption.Text)
                                    ' While markers are shown, annotation 1 is an image shape.
                                    ' Turning markers off sets the mode to Off and the shape to a
                                    ' rectangle.
                                    Assert.Equal(CWUIControlsLib.CWShapeTypes.CWShapeImage, g.AxCWGraph1.Annotations.Item(1).Shape.Type)
                                    p.chkShowMarkers.Checked = False
                                    Assert.Equal(ODATrace.eMarkerMode.Off, t.MarkerMode)
                                    Assert.Equal(CWUIControlsLib.CWShapeTypes.CWShapeRectangle, g.AxCWGraph1.Annotations.Item(1).Shape.Type)
                                End Sub)
        Finally
            ClosePanel()
        End Try
    End Sub

    <Fact>
    Public Sub J31_MarkerSearchMovesToPeaksOnMeasuredTrace()
        EnsureMeasured()
        Open(0, KeyCodes.FPKEY.DISP_MARKERSEARCH)
        Dim p As ucMarkerSearch = MainForm.UcMarkerSearch1
        Try
            ProgramFixture.OnUI(Sub()
                                    p.cmbExtremeType.SelectedItem = "Peak"
                                    p.cmbActiveMarker.SelectedItem = "Marker 1"
                                    p.AxNumExcursion.Value = 0.05
                                    ' Peak search for the highest peak with excursion 0.05 on
                                    ' marker 1 of graph 0 trace A (port 1 gain).
                                    p.btnMax.PerformClick()
                                    Dim gain() As Double = Res.Port1.Gain.RawData
                                    Dim i As Integer = ODADisp(0).GetMarkerPointIndex(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1)
                                    ' The highest peak is the highest point away from the ends.
                                    Assert.True(i > 0 AndAlso i < gain.Length - 1)
                                    Assert.True(gain(i) >= gain(i - 1) AndAlso gain(i) >= gain(i + 1))
                                    p.btnFirst.PerformClick()
                                    Dim first As Integer = ODADisp(0).GetMarkerPointIndex(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1)
                                    p.btnRight.PerformClick()
                                    ' Moving right from the first peak must land on a later index.
                                    Assert.True(ODADisp(0).GetMarkerPointIndex(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1) > first)
                                End Sub)
        Finally
            ClosePanel()
        End Try
    End Sub

    <Fact>
    Public Sub J32_MarkerFunctionsCentreReferenceAndZeroGD()
        EnsureMeasured()
        Open(2, KeyCodes.FPKEY.DISP_MARKERFUNCTION)
        Dim p As ucMarkerFunction = MainForm.UcMarkerFunction1
        Try
            ProgramFixture.OnUI(Sub()
                                    Dim t As ODATrace = ODADisp(1)(0)
                                    ' Trace 2 opened graph 1, whose trace A must be a GD trace;
                                    ' Zero GD below depends on that.
                                    Assert.Equal(eMeasurementType.GD, t.MeasurementType)
                                    p.cmbActiveMarker.SelectedIndex = 0
                                    ' Puts marker 1 on point 200 so that the zeroed point can be
                                    ' checked by index.
                                    t.Marker1X = Res.XStart + 200 * Res.XIncrement
                                    Dim x As Double = t.Marker1X
                                    Dim span As Double = ODADisp(1).XStop - ODADisp(1).XStart
                                    p.btnToCenter.PerformClick()
                                    ' To Centre centres the X window on the marker and keeps the
                                    ' window's width.
                                    Assert.Equal(x, (ODADisp(1).XStart + ODADisp(1).XStop) / 2, 6)
                                    Assert.Equal(span, ODADisp(1).XStop - ODADisp(1).XStart, 6)
                                    p.btnToRef.PerformClick()
                                    ' To Ref makes the marker's Y value the trace's reference
                                    ' level.
                                    Assert.Equal(t.Marker1Y, t.ReferenceLevel, 9)
                                    Assert.True(p.btnZeroGD.Enabled)
                                    ' Zero GD shifts port 1 GD so that the marker point, index
                                    ' 200, becomes 0, and the reference level becomes 0 with it.
                                    p.btnZeroGD.PerformClick()
                                    Assert.Equal(0.0, Res.Port1.GD.RawData(200), 9)
                                    Assert.Equal(0.0, t.ReferenceLevel, 9)
                                End Sub)
        Finally
            ClosePanel()
            FullWidthAll()
        End Try
    End Sub

    <Fact>
    Public Sub J33_DefineTracePortTypeCDSourceAndDGD()
        EnsureMeasured()
        ' Keeps the length mode, port 1 length and PMD data so the Finally can restore them. The
        ' CD trace is graph 1 trace B.
        Dim lengthSettings As ODALength = InstServer.MeasState.MeasurementObj.Settings.Length
        Dim oldMode As ODALength.eLengthMode = lengthSettings.LengthMode
        Dim oldLength As Double = lengthSettings.SpecifiedLengthPort1
        Dim oldPMD() As Double = Res.Port1.PMD.RawData
        Dim cdTrace As ODATrace = ODADisp(1)(1)
        Try
            lengthSettings.LengthMode = ODALength.eLengthMode.Specified
            ' 25000 m is 25 km, the divisor of the CD coefficient and of the PMD coefficient
            ' below.
            lengthSettings.SpecifiedLengthPort1 = 25000
            ProgramFixture.OnUI(Sub()
                                    ' Switches the GD trace to actual plus smooth, so graph 1
                                    ' trace A gets analysis data that can serve as a GD source.
                                    ODADisp(1)(0).TraceMode = ODATrace.eTraceMode.ActualSmooth
                                    ODADisp(1).RefreshGraph(eTraceLetter.TraceA, False, False)
                                End Sub)
            ' Trace 3 is graph 1 trace B, the CD trace.
            Open(3, KeyCodes.FPKEY.DISP_DEFINETRACE)
            Dim p As ucDefineTrace = MainForm.UcDefineTrace1
            ProgramFixture.OnUI(Sub()
                                    Assert.Equal("CD", p.cmbMeasType.Text)
                                    Assert.Contains("Graph 2 Trace A", p.cmbGDSource.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                                    ' Choosing the source listed as "Graph 2 Trace A" (the GD
                                    ' trace of ODADisp(1)) must set GDSourceForCD to 2. "Actual
                                    ' GD" sets it to -1.
                                    p.cmbGDSource.SelectedItem = "Graph 2 Trace A"
                                    Assert.Equal(2, cdTrace.GDSourceForCD)
                                    Assert.True(p.chkCDCoeff.Enabled)
                                    p.chkCDCoeff.Checked = True
                                    Assert.Contains("CD Coeff.", cdTrace.Label)
                                    ' CD coefficient of the CD computed from the smoothed GD: slope / 25 km
                                    Dim gd() As Double = Res.AnalysisData.Graph(1).Trace(0).Data
                                    Dim cd() As Double = GraphUI(1).GetDataForGraph(eTraceLetter.TraceB)
                                    ' Expected CD coefficient at point 10: the forward difference
                                    ' of the smoothed GD over XIncrement, divided by 25 km.
                                    Assert.Equal((gd(11) - gd(10)) / Res.XIncrement / 25, cd(10), 6)
                                    p.chkCDCoeff.Checked = False
                                    p.cmbGDSource.SelectedItem = "Actual GD"
                                    Assert.Equal(-1, cdTrace.GDSourceForCD)
                                    ' Port and type
                                    p.cmbPort.SelectedIndex = 1
                                    Assert.Equal(eODAPort.Port2, cdTrace.Port)
                                    p.cmbPort.SelectedIndex = 0
                                End Sub)
            ' DGD: mean DGD and PMD coefficient from the DGD data of the port
            Dim dgd(Res.Port1.GD.RawData.Length - 1) As Double
            For i As Integer = 0 To dgd.Length - 1
                ' DGD alternating 0.2 and 0.4 ps, so the mean DGD is about 0.3.
                dgd(i) = If(i Mod 2 = 0, 0.2, 0.4)
            Next
            Res.Port1.PMD.RawData = dgd
            ProgramFixture.OnUI(Sub()
                                    p.cmbMeasType.SelectedIndex = 3
                                    Assert.Equal(eMeasurementType.PMD, cdTrace.MeasurementType)
                                    Assert.Equal("Mean DGD: " & dgd.Average().ToString("#0.0000"), p.lblMeanDGD.Text)
                                    ' The PMD coefficient divides the mean DGD by 5, the square
                                    ' root of the 25 km length. The length label shows 25.000 km.
                                    Assert.Equal("PMD Coeff.: " & (dgd.Average() / 5).ToString("#0.0000"), p.lblPMD.Text)
                                    Assert.Equal("Specified Length: " & (25.0).ToString("#0.000"), p.lblLength.Text)
                                    ' Switches the type back to index 2 before the DGD label
                                    ' checks end.
                                    p.cmbMeasType.SelectedIndex = 2
                                End Sub)
            ' DGD contribution band on the GD trace
            Open(2, KeyCodes.FPKEY.DISP_DEFINETRACE)
            ProgramFixture.OnUI(Sub()
                                    Assert.True(p.grpGDOptions.Visible)
                                    p.chkDGDContibution.Checked = True
                                    Assert.True(ODADisp(1)(0).ShowDGDContributionToGD)
                                    p.chkDGDContibution.Checked = False
                                End Sub)
        Finally
            ClosePanel()
            ' Puts back the raw PMD data and length settings before resetting the CD trace.
            ' ReloadAll then redraws every graph from the restored state.
            Res.Port1.PMD.RawData = oldPMD
            lengthSettings.SpecifiedLengthPort1 = oldLength
            lengthSettings.LengthMode = oldMode
            ProgramFixture.OnUI(Sub()
                                    cdTrace.ConvertToCDCoeff = False
                                    cdTrace.GDSourceForCD = -1
                                    cdTrace.MeasurementType = eMeasurementType.CD
                                    cdTrace.Port = eODAPort.Port1
                                    ODADisp(1)(0).ShowDGDContributionToGD = False
                                    ODADisp(1)(0).TraceMode = ODATrace.eTraceMode.Actual
                                    ODADisp.ReloadAll()
                                End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub J34_SmoothDrawsMovingAverageOverDimmedActual()
        EnsureMeasured()
        Open(0, KeyCodes.FPKEY.DISP_SMOOTH)
        Dim p As ucSmooth = MainForm.UcSmooth1
        Try
            ProgramFixture.OnUI(Sub()
                                    Assert.Contains("Moving Average", p.cmbAlgorithm.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                                    p.chkEnabled.Checked = True
                                    p.cmbAlgorithm.SelectedItem = "Moving Average"
                                    ' Bar value 3 gives a 7-point window (3 points on each side of
                                    ' the centre point).
                                    p.TBar1.Value = 3              ' 7 points
                                    Assert.Equal(ODATrace.eTraceMode.ActualSmooth, ODADisp(0)(0).TraceMode)
                                    Dim y() As Double = Res.Port1.Gain.RawData
                                    Dim s() As Double = Res.AnalysisData.Graph(0).Trace(0).Data
                                    ' Smoothed point 100 is the plain mean of gain points 97
                                    ' through 103.
                                    Assert.Equal(y.Skip(97).Take(7).Average(), s(100), 9)
                                    Dim g As ucODAGraph = GraphUI(0)
                                    ' Plot 5 carries the smoothed trace and plot 4 the actual one.
                                    ' Both show, in different colours.
                                    Assert.True(g.AxCWGraph1.Plots.Item(5).Visible)
                                    Assert.NotEqual(g.AxCWGraph1.Plots.Item(5).LineColor, g.AxCWGraph1.Plots.Item(4).LineColor)
                                    Assert.True(g.AxCWGraph1.Plots.Item(4).Visible)
                                    p.chkOrigTrace.Checked = True           ' hide the original
                                    ' Hiding the original changes the mode to Smooth and hides
                                    ' plot 4.
                                    Assert.Equal(ODATrace.eTraceMode.Smooth, ODADisp(0)(0).TraceMode)
                                    Assert.False(g.AxCWGraph1.Plots.Item(4).Visible)
                                    p.chkOrigTrace.Checked = False
                                    p.chkEnabled.Checked = False
                                    ' Disabling smoothing hides plot 5. Smoothing is switched on
                                    ' again so the curve-fit check below sees ActualSmooth.
                                    Assert.False(g.AxCWGraph1.Plots.Item(5).Visible)
                                    p.chkEnabled.Checked = True
                                End Sub)
            ' Looking at the curve fit panel keeps the smoothing.
            Open(0, KeyCodes.FPKEY.DISP_CURVEFIT)
            ' Only opening the curve fit panel must not replace the smoothing.
            Assert.Equal(ODATrace.eTraceMode.ActualSmooth, ODADisp(0)(0).TraceMode)
        Finally
            ' Reopens the smooth panel, because chkEnabled acts on the trace only through that
            ' panel.
            Open(0, KeyCodes.FPKEY.DISP_SMOOTH)
            ProgramFixture.OnUI(Sub() p.chkEnabled.Checked = False)
            ClosePanel()
        End Try
    End Sub

    <Fact>
    Public Sub J35_CurveFitDrawsLeastSquaresLine()
        EnsureMeasured()
        Open(0, KeyCodes.FPKEY.DISP_CURVEFIT)
        Dim p As ucCurveFit = MainForm.UcCurveFit1
        Try
            ProgramFixture.OnUI(Sub()
                                    p.cmbAlgorithm.SelectedItem = "Linear"
                                    p.chkOrigTrace.Checked = False
                                    p.chkEnabled.Checked = True
                                    ' Linear fit with the original shown gives ActualCurveFit, and
                                    ' the fitted array has one value per measured point.
                                    Assert.Equal(ODATrace.eTraceMode.ActualCurveFit, ODADisp(0)(0).TraceMode)
                                    Dim y() As Double = Res.Port1.Gain.RawData
                                    Dim f() As Double = Res.AnalysisData.Graph(0).Trace(0).Data
                                    Assert.Equal(y.Length, f.Length)
                                    ' A straight line with residuals summing to zero and uncorrelated with x
                                    Assert.Equal(f(1) - f(0), f(f.Length - 1) - f(f.Length - 2), 9)
                                    Dim r0, r1 As Double
                                    For i As Integer = 0 To y.Length - 1
                                        r0 += y(i) - f(i)
                                        r1 += (y(i) - f(i)) * i
                                    Next
                                    ' A least-squares line leaves residuals that sum to zero and
                                    ' are uncorrelated with the index. r1 is divided by the point
                                    ' count to keep the tolerance on the scale of a single
                                    ' residual.
                                    Assert.Equal(0.0, r0, 6)
                                    Assert.Equal(0.0, r1 / y.Length, 6)
                                    Assert.True(GraphUI(0).AxCWGraph1.Plots.Item(5).Visible)
                                End Sub)
            ' Looking at the smooth panel keeps the fit.
            Open(0, KeyCodes.FPKEY.DISP_SMOOTH)
            ' Opening the smooth panel must leave the fit in place. Disabling the fit afterwards
            ' returns the trace to Actual.
            Assert.Equal(ODATrace.eTraceMode.ActualCurveFit, ODADisp(0)(0).TraceMode)
            Open(0, KeyCodes.FPKEY.DISP_CURVEFIT)
            ProgramFixture.OnUI(Sub() p.chkEnabled.Checked = False)
            Assert.Equal(ODATrace.eTraceMode.Actual, ODADisp(0)(0).TraceMode)
        Finally
            ClosePanel()
        End Try
    End Sub
#End Region

#Region "Rules"
    ''' <summary>CleanRange125 through SnapScales: each snap mode's division size and centring.</summary>
    <Theory>
    <InlineData(ODADisplay.eSnapMode.NoSnap, 2.0, 9.25)>
    <InlineData(ODADisplay.eSnapMode.ExtraFine, 1.825, 9.125)>
    <InlineData(ODADisplay.eSnapMode.Fine, 1.85, 9.25)>
    <InlineData(ODADisplay.eSnapMode.ThreePerDecade, 0.5, 10.5)>
    <InlineData(ODADisplay.eSnapMode.FivePerDecade, 1.875, 9.375)>
    <InlineData(ODADisplay.eSnapMode.TenPerDecade, 1.6, 9.6)>
    Public Sub CleanRange125SnapsYAxisFromTwoToNinePointTwoFive(ByVal mode As ODADisplay.eSnapMode, ByVal expMin As Double, ByVal expMax As Double)
        Dim oldMode As ODADisplay.eSnapMode = ODADisp.AxisSnapVertical
        Dim t As ODATrace = ODADisp(0)(0)
        ' Keeps the snap mode and graph 0 trace A's Y scale, which the Finally restores.
        Dim oldRL As Double = t.ReferenceLevel, oldUPD As Double = t.UnitsPerDivision
        Try
            ProgramFixture.OnUI(Sub()
                                    ODADisp(0).ReferenceLevelPosition = 5
                                    ' With the reference at division 5, the axis spans 5.625 ± 5 ×
                                    ' 0.725.
                                    t.UpdateYAxis(5.625, 0.725)       ' 2 to 9.25: 0.725 a division, centre 5.625
                                    ODADisp.AxisSnapVertical = mode
                                    ODADisp(0).SnapScales(ODAGraph.eAxisType.LeftYAxis)
                                    Dim r As ODAGraph.AxisEndPoints = GraphUI(0).GetAxisRange(ODAGraph.eAxisType.LeftYAxis)
                                    ' Traced from the InlineData: FivePerDecade gives 0.75 per
                                    ' division centred on 5.625 (1.875 to 9.375). TenPerDecade
                                    ' gives 0.8 centred on 5.6, and ThreePerDecade gives 1 centred
                                    ' on 5.5. NoSnap keeps 2 to 9.25.
                                    Assert.Equal(expMin, r.MinValue, 6)
                                    Assert.Equal(expMax, r.MaxValue, 6)
                                End Sub)
        Finally
            ProgramFixture.OnUI(Sub()
                                    ODADisp.AxisSnapVertical = oldMode
                                    t.UpdateYAxis(oldRL, oldUPD)
                                End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub CleanRange125SnapsXAxisOnFourDivisions()
        Try
            ProgramFixture.OnUI(Sub()
                                    ODADisp.AxisSnapHorizontal = ODADisplay.eSnapMode.ExtraFine
                                    ODADisp(0).XStart = 1521.3
                                    ODADisp(0).XStop = 1568.9
                                    ODADisp(0).SnapScales(ODAGraph.eAxisType.XAxis)     ' 11.9/div -> 12, centre 1548
                                    ' The X axis has four divisions: 47.6 / 4 = 11.9 becomes 12,
                                    ' and the snapped window 1524 to 1572 ends on multiples of 12.
                                    Assert.Equal(1524.0, ODADisp(0).XStart, 6)
                                    Assert.Equal(1572.0, ODADisp(0).XStop, 6)
                                End Sub)
        Finally
            ' Restores full width on every graph after the X snap test.
            FullWidthAll()
        End Try
    End Sub

    ''' <summary>Marker X to point index and back: levels sit on points, CD between points.</summary>
    <Theory>
    <InlineData(2, 400.48, 400, 0.0)>
    <InlineData(3, 400.48, 400, 0.5)>
    <InlineData(2, -3.0, 0, 0.0)>
    Public Sub MarkerXSnapsToNearestPoint(ByVal trace As Integer, ByVal points As Double, ByVal expIndex As Integer, ByVal halfSteps As Double)
        EnsureMeasured()
        ProgramFixture.OnUI(Sub()
                                ' The trace number selects graph trace \ 2 and letter trace Mod 2.
                                ' Trace 2 is the GD trace of graph 1; trace 3 is its CD trace.
                                Dim t As ODATrace = ODADisp(trace \ 2)(trace Mod 2)
                                Dim inc As Double = Res.XIncrement
                                ' Puts the marker 400.48 steps from the start, or -3 steps, before
                                ' the first point.
                                t.Marker1X = Res.XStart + points * inc
                                Assert.Equal(expIndex, ODADisp(trace \ 2).GetMarkerPointIndex(CType(trace Mod 2, eTraceLetter), ODATrace.eMarkerName.Marker1))
                                ' 400.48 snaps to point 400. On the GD trace the marker sits on
                                ' the point; on the CD trace it sits half a step later, between
                                ' points. -3 clamps to point 0.
                                Assert.Equal(Res.XStart + (expIndex + halfSteps) * inc, t.Marker1X, 9)
                                ' The marker's Y is the plotted value at the snapped index.
                                Assert.Equal(GraphUI(trace \ 2).GetDataForGraph(CType(trace Mod 2, eTraceLetter))(expIndex), t.Marker1Y, 9)
                            End Sub)
    End Sub

    ''' <summary>
    ''' Extreme search on a known trace: the excursion decides which rises count as peaks, a pit
    ''' search finds the same points on the inverted trace, and highest/lowest, far and next
    ''' left/right pick from them. The far-right extreme lies well inside the trace (an extreme
    ''' needs a fall after it): the last sweep may be a short one, e.g. 301 points on 1530-1560 nm.
    ''' </summary>
    <Theory>
    <InlineData(1.0, "Peak", 100, 102, 200)>
    <InlineData(4.0, "Peak", 102, 102, 200)>
    <InlineData(4.0, "Pit", 102, 102, 200)>
    Public Sub MarkerSearchFindsExtremesBeyondExcursion(ByVal excursion As Double, ByVal kind As String, ByVal farLeft As Integer, ByVal highest As Integer, ByVal farRight As Integer)
        EnsureMeasured()
        Dim saved() As Double = Res.Port1.Gain.RawData
        ' Needs a point after farRight, so that the peak at 200 has a fall after it.
        Assert.True(saved.Length > farRight + 1)
        Dim data(saved.Length - 1) As Double
        Dim sign As Double = If(kind = "Pit", -1.0, 1.0)
        ' Every other point is 0. The values are 5, 3, 8, 2 at points 100 to 103 and 6 at
        ' farRight, negated for a pit search. With excursion 1, point 100 counts (it falls 2 to
        ' point 101). With excursion 4 it does not, which makes 102 the first.
        data(100) = 5 * sign : data(101) = 3 * sign : data(102) = 8 * sign : data(103) = 2 * sign : data(farRight) = 6 * sign
        Dim p As ucMarkerSearch = MainForm.UcMarkerSearch1
        Dim Idx As Func(Of Integer) = Function() ODADisp(0).GetMarkerPointIndex(eTraceLetter.TraceA, ODATrace.eMarkerName.Marker1)
        Try
            ' Replaces port 1 gain and redraws graph 0 trace A, so the search runs on this known
            ' trace.
            Res.Port1.Gain.RawData = data
            ProgramFixture.OnUI(Sub() ODADisp(0).RefreshGraph(eTraceLetter.TraceA, False, False))
            Open(0, KeyCodes.FPKEY.DISP_MARKERSEARCH)
            ProgramFixture.OnUI(Sub()
                                    p.cmbActiveMarker.SelectedItem = "Marker 1"
                                    p.cmbExtremeType.SelectedItem = kind
                                    p.AxNumExcursion.Value = excursion
                                    p.btnFirst.PerformClick()
                                    Assert.Equal(farLeft, Idx())
                                    p.btnLast.PerformClick()
                                    Assert.Equal(farRight, Idx())
                                    p.btnLeft.PerformClick()
                                    ' Left from 200 must stop at 102, the nearest extreme, not at
                                    ' 100.
                                    Assert.Equal(If(farLeft = 100, 102, farLeft), Idx())
                                    p.btnRight.PerformClick()
                                    Assert.Equal(farRight, Idx())
                                    p.btnRight.PerformClick()                   ' nothing further right
                                    Assert.Equal(farRight, Idx())
                                    If kind = "Peak" Then p.btnMax.PerformClick() Else p.btnMin.PerformClick()
                                    ' Highest or lowest must be point 102, whose value is 8 with
                                    ' the sign applied.
                                    Assert.Equal(highest, Idx())
                                    Assert.Equal(8 * sign, ODADisp(0)(0).Marker1Y)
                                End Sub)
        Finally
            ClosePanel()
            ' Puts the measured gain back and redraws, so later tests see the sweep again.
            Res.Port1.Gain.RawData = saved
            ProgramFixture.OnUI(Sub() ODADisp(0).RefreshGraph(eTraceLetter.TraceA, False, False))
        End Try
    End Sub

    ''' <summary>
    ''' CD from a GD source: the forward difference of the source's analysis trace over the point
    ''' spacing, the last point keeping the measured CD; an actual-mode source gives the measured CD.
    ''' </summary>
    <Fact>
    Public Sub CDFromGDIsForwardDifferenceOfAnalysisTrace()
        EnsureMeasured()
        Dim cdTrace As ODATrace = ODADisp(1)(1)
        Try
            ProgramFixture.OnUI(Sub()
                                    ' A smoothed GD trace on graph 1 provides the analysis data
                                    ' that source 2 points to.
                                    ODADisp(1)(0).TraceMode = ODATrace.eTraceMode.ActualSmooth
                                    ODADisp(1).RefreshGraph(eTraceLetter.TraceA, False, False)
                                    cdTrace.GDSourceForCD = 2
                                    Dim gd() As Double = Res.AnalysisData.Graph(1).Trace(0).Data
                                    Dim measured() As Double = Res.Port1.CD.RawData
                                    Dim cd() As Double = GraphUI(1).GetDataForGraph(eTraceLetter.TraceB)
                                    ' Point spacing from the span: for example, 1530 to 1560 nm
                                    ' over 301 points gives 0.1 nm.
                                    Dim stp As Double = (Res.XStop - Res.XStart) / (gd.Length - 1)
                                    For n As Integer = 0 To gd.Length - 2
                                        Assert.Equal((gd(n + 1) - gd(n)) / stp, cd(n), 9)
                                    Next
                                    ' The last point has no forward neighbour, so it keeps the
                                    ' measured CD.
                                    Assert.Equal(measured(measured.Length - 1), cd(cd.Length - 1))
                                    ' The smoothed GD's slope is close to the measured CD.
                                    Assert.InRange(cd(gd.Length \ 2) - measured(gd.Length \ 2), -10.0, 10.0)
                                    ODADisp(1)(0).TraceMode = ODATrace.eTraceMode.Actual
                                    ' With the source back in actual mode, the CD trace must equal
                                    ' the measured CD exactly.
                                    Assert.Equal(measured, GraphUI(1).GetDataForGraph(eTraceLetter.TraceB))
                                End Sub)
        Finally
            ProgramFixture.OnUI(Sub()
                                    cdTrace.GDSourceForCD = -1
                                    ODADisp(1)(0).TraceMode = ODATrace.eTraceMode.Actual
                                    ODADisp(1).RefreshGraph(eTraceLetter.TraceA, False, False)
                                End Sub)
        End Try
    End Sub

    ''' <summary>CD coefficient: CD divided by the length in km; without a length there is no trace.</summary>
    <Theory>
    <InlineData(25000.0)>
    <InlineData(0.0)>
    Public Sub CDCoefficientDividesByLengthInKm(ByVal lengthM As Double)
        EnsureMeasured()
        Dim ls As ODALength = InstServer.MeasState.MeasurementObj.Settings.Length
        Dim oldMode As ODALength.eLengthMode = ls.LengthMode
        Dim oldLength As Double = ls.SpecifiedLengthPort1
        Dim cdTrace As ODATrace = ODADisp(1)(1)
        Try
            ls.LengthMode = ODALength.eLengthMode.Specified
            ' Sets the specified port 1 length in metres; the coefficient divides by it in km.
            ls.SpecifiedLengthPort1 = lengthM
            ProgramFixture.OnUI(Sub()
                                    cdTrace.ConvertToCDCoeff = True
                                    Dim coeff() As Double = GraphUI(1).GetDataForGraph(eTraceLetter.TraceB)
                                    If lengthM = 0 Then
                                        ' A zero length leaves the coefficient trace without data
                                        ' (null).
                                        Assert.Null(coeff)
                                    Else
                                        Dim cd() As Double = Res.Port1.CD.RawData
                                        ' For example, 25000 m gives CD / 25 at point 10.
                                        Assert.Equal(cd(10) / (lengthM / 1000), coeff(10), 9)
                                    End If
                                End Sub)
        Finally
            ' Restores the length settings, then turns the coefficient off and redraws graph 1
            ' trace B.
            ls.SpecifiedLengthPort1 = oldLength
            ls.LengthMode = oldMode
            ProgramFixture.OnUI(Sub()
                                    cdTrace.ConvertToCDCoeff = False
                                    ODADisp(1).RefreshGraph(eTraceLetter.TraceB, False, False)
                                End Sub)
        End Try
    End Sub
#End Region
End Class
