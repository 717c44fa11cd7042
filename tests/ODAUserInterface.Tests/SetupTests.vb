' Runs the program's Setup work the way a user reaches it: front-panel keys open panels, and the
' tests set those panels' controls and press their buttons. They then check normalization, length,
' modulator bias, the Quick Setup wizard and the Setup panels, plus the QuickSetupSettings rules
' underneath. All tests share the one running program. So the constructor waits for the idle
' display and snapshots the settings through KeepSettings, and Dispose waits for the engine,
' closes any panel and writes the snapshot back. Helpers fetch the current panel by its type and
' poll the status log and the normalization icon's tooltip, because many results appear
' asynchronously. The QuickSetupSettings theories build their own object and use no UI.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Normalization, length, modulator bias, the Quick Setup wizard and the Setup panels, each run
''' as the program joins them (keys, panels, their controls), plus the rules they rest on.
''' </summary>
<Collection("Program")>
Public Class SetupTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test restores the snapshot taken just
    ''' before it ran.
    ''' </summary>
    Private ReadOnly m_Restore As Action

    ''' <summary>
    ''' The wait comes before the snapshot, so the saved values are those of an idle program and not
    ''' of one still being restored.
    ''' </summary>
    Public Sub New(ByVal program As ProgramFixture)
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 30)
        m_Restore = KeepSettings()
    End Sub

    ''' <summary>Closes any panel and puts back the settings the test changed.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' A measurement or normalization the test started is left to end before the panel is
        ' closed and settings are written back.
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle, 20)
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        m_Restore()
    End Sub

    ''' <summary>
    ''' Read through InstServer on each use, so callers always reach the measurement object the
    ''' server currently holds.
    ''' </summary>
    Private Shared ReadOnly Property Settings As ODASettings
        Get
            Return InstServer.MeasState.MeasurementObj.Settings
        End Get
    End Property

    ''' <summary>
    ''' Like Settings, this is read afresh each time through NormState.
    ''' </summary>
    Private Shared ReadOnly Property Norm As ODANormal
        Get
            Return InstServer.NormState.NormalizationObj
        End Get
    End Property

    ''' <summary>Saves the settings these jobs change; the returned action writes them back.</summary>
    Private Shared Function KeepSettings() As Action
        ' All values are captured now, in the constructor. The lambdas below close over these
        ' locals, not over the live settings.
        Dim s As ODASettings = Settings
        Dim disp = s.DispersionMode, ports = s.PortMode
        Dim start = s.XAxisParams.XAxisStart, [stop] = s.XAxisParams.XAxisStop
        Dim pts = s.Resolution.TracePointsSweptMode, inc = s.Resolution.IncrementSteppedMode
        Dim autoRF = s.Resolution.AutoRFModulationFrequency, rf = s.Resolution.RFModulationFrequency
        Dim ifbw = s.Sensitivity.IFBandwidth, spw = s.Sensitivity.SamplesPerWavelengthStep, ddr = s.Sensitivity.DynamicDriftReduction
        Dim lenMode = s.Length.LengthMode, len1 = s.Length.SpecifiedLengthPort1, len2 = s.Length.SpecifiedLengthPort2, n = s.Length.IndexOfRefraction
        Dim trig = s.TriggerModeParams.TriggerType
        Dim custom = Norm.CustomNormalizationRange, pda = Norm.PDAEnabled, bias = Norm.ModBiasVoltage.RawDataValue
        Dim graphStart = ODADisp.ActiveGraph.XStart, graphStop = ODADisp.ActiveGraph.XStop
        ' The actions run in this order. Stop is first raised to its limit, so writing the saved
        ' start cannot find a stop below it. Then the real start and stop follow. The saved RF
        ' frequency is written while automatic RF is off, and only then is automatic put back.
        ' Custom normalization settings go back to defaults before the custom flag is restored,
        ' because the custom range itself is not saved.
        Dim all As Action() = {
            Sub() s.DispersionMode = disp, Sub() s.PortMode = ports,
            Sub() s.XAxisParams.XAxisStop = s.XAxisParams.ValidXAxisStartStop.LimitMax,
            Sub() s.XAxisParams.XAxisStart = start, Sub() s.XAxisParams.XAxisStop = [stop],
            Sub() s.Resolution.TracePointsSweptMode = pts, Sub() s.Resolution.IncrementSteppedMode = inc,
            Sub() s.Resolution.AutoRFModulationFrequency = False, Sub() s.Resolution.RFModulationFrequency = rf,
            Sub() s.Resolution.AutoRFModulationFrequency = autoRF,
            Sub() s.Sensitivity.IFBandwidth = ifbw, Sub() s.Sensitivity.SamplesPerWavelengthStep = spw,
            Sub() s.Sensitivity.DynamicDriftReduction = ddr,
            Sub() s.Length.LengthMode = lenMode, Sub() s.Length.SpecifiedLengthPort1 = len1,
            Sub() s.Length.SpecifiedLengthPort2 = len2, Sub() s.Length.IndexOfRefraction = n,
            Sub() s.TriggerModeParams.TriggerType = trig,
            Sub() Norm.RestoreDefaultsCustomNormSettingsOnly(), Sub() Norm.CustomNormalizationRange = custom,
            Sub() Norm.PDAEnabled = pda, Sub() Norm.ModBiasVoltage.RawDataValue = bias,
            Sub()
                ODADisp.ActiveGraph.XStart = graphStart
                ODADisp.ActiveGraph.XStop = graphStop
            End Sub}
        ' The restore runs on the UI thread, like the panels that change these settings.
        Return Sub()
                   ProgramFixture.OnUI(Sub()
                                           ' Each action has its own Try, so a value the program
                                           ' refuses does not stop the rest from being restored.
                                           ' Its exception is ignored.
                                           For Each a As Action In all
                                               Try
                                                   a()
                                               Catch ex As Exception
                                               End Try
                                           Next
                                           ' Revalidation lets the normalization state, and with
                                           ' it the icon, follow the restored settings.
                                           InstServer.NormalizationValidator.Validate()
                                       End Sub)
               End Sub
    End Function

    ''' <summary>
    ''' Press runs synchronously on the UI thread, so the panel the key opens is already current
    ''' here. If a different panel is open, DirectCast throws and the test fails at this point.
    ''' </summary>
    Private Shared Function Panel(Of T As ODAPanel)() As T
        Return ProgramFixture.OnUI(Function() DirectCast(UIManager.GetPanelHandleFromPanelName(UIManager.CurrentPanel), T))
    End Function

    ''' <summary>Waits for a status-log entry whose summary holds the text, logged after entry count n.</summary>
    Private Shared Sub WaitForLogged(ByVal n As Integer, ByVal text As String)
        ' The whole log is re-read on each poll for up to 5 s, because the entry is written
        ' asynchronously.
        ProgramFixture.WaitFor(Function()
                                   Dim e = InstServer.StatusLogEntries
                                   ' Math.Min keeps the start index inside the array when it holds
                                   ' fewer than n entries.
                                   For i As Integer = Math.Min(n, e.Length) To e.Length - 1
                                       If e(i).Summary.Contains(text) Then Return True
                                   Next
                                   Return False
                               End Function, 5)
    End Sub

    Private Shared Function LogCount() As Integer
        Return InstServer.StatusLogEntries.Length
    End Function

    ''' <summary>
    ''' The icon's tooltip is the visible sign of normalization validity that these tests check.
    ''' </summary>
    Private Shared Function NormIconTip() As String
        Return ProgramFixture.OnUI(Function() MainForm.UcStatusRow1.ToolTip1.GetToolTip(MainForm.UcStatusRow1.picNorm))
    End Function

    Private Shared Sub WaitForNormIcon(ByVal valid As Boolean)
        Dim tip As String = If(valid, "Normalization is valid", "Normalization is invalid")
        ' Only the start of the tooltip is compared, so any detail after the valid or invalid
        ' phrase does not matter.
        ProgramFixture.WaitFor(Function() NormIconTip().StartsWith(tip), 5)
    End Sub

    ''' <summary>
    ''' Both ports are cleared on the UI thread, so a test starts from no normalization data.
    ''' </summary>
    Private Shared Sub ClearAllNormalization()
        ProgramFixture.OnUI(Sub()
                                Norm.Results.Port1.ClearResults(True)
                                Norm.Results.Port2.ClearResults(True)
                            End Sub)
    End Sub

    ''' <summary>Begin Normalization, the given port entry, Normalize; waits for the data.</summary>
    Private Shared Function NormalizeFromViewer(ByVal portIndex As Integer, ByVal pda As Boolean) As ucNormalizationViewer
        ' The Normalize key opens the normalization viewer, which Panel then returns.
        ProgramFixture.Press(KeyCodes.FPKEY.ACTION_NORMALIZE)
        Dim viewer As ucNormalizationViewer = Panel(Of ucNormalizationViewer)()
        ProgramFixture.OnUI(Sub()
                                viewer.cmbPort.SelectedIndex = portIndex
                                viewer.chkPDA.Checked = pda
                                viewer.btnNorm.PerformClick()
                            End Sub)
        ' Index 1 waits on port 2's data, and any other index waits on port 1's.
        Dim port As ODANormPort = If(portIndex = 1, Norm.Results.Port2, Norm.Results.Port1)
        ' Done means three things at once: the port's GD data has a valid first point, the engine
        ' is idle, and the Normalize button is enabled again.
        ProgramFixture.WaitFor(Function() InstrumentServer.InstrumentServer.CheckValidFirstPoint(port.GD.RawData) AndAlso
                                          InstServer.EngineState = enumEngineState.Idle AndAlso
                                          ProgramFixture.OnUI(Function() viewer.btnNorm.Enabled), 20)
        Return viewer
    End Function

    ''' <summary>Answers the next NormClearDialog the program shows.</summary>
    Private Shared Sub AnswerNormClearDialog(ByVal answer As Action(Of NormClearDialog))
        ' The timer is created and started here, which must be on the UI thread, so callers run
        ' this inside OnUI. Its ticks keep firing while the modal dialog pumps messages. It stops
        ' before answering, so only one dialog is answered.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   Dim d As NormClearDialog = TryCast(f, NormClearDialog)
                                   If d IsNot Nothing AndAlso d.Visible Then
                                       t.Stop()
                                       answer(d)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ' J5
    <Fact>
    Public Sub BeginNormalizationNormalizesChosenPortWithPDAShowsItAndClearRemovesIt()
        ' Port 1 only, with PDA requested, so the other port must stay without data.
        ClearAllNormalization()
        ProgramFixture.OnUI(Sub() Settings.PortMode = ePortsEnabled.Port1)
        Dim viewer As ucNormalizationViewer = NormalizeFromViewer(0, True)

        Assert.NotNull(Norm.Results.Port1.PDA.PDAArray)
        Assert.False(InstrumentServer.InstrumentServer.CheckValidFirstPoint(Norm.Results.Port2.GD.RawData))
        Assert.Equal(ePortsEnabled.Port1, Settings.PortMode)
        ProgramFixture.OnUI(Sub()
                                ' The viewer's text must begin with the exact time of the new port
                                ' 1 data, so text left from an earlier normalization would fail.
                                Assert.StartsWith("GD+IL Correction: " & CStr(Norm.Results.Port1.Time), viewer.txtNormData1.Text)
                                Assert.Contains("PDA Correction:    Exists", viewer.txtNormData1.Text)
                                Assert.Contains("GD+IL Correction: N/A", viewer.txtNormData2.Text)
                                Assert.Equal(Norm.Results.XStart, viewer.AxCWGraphGD1.Axes.Item(1).Minimum)
                                Assert.Equal(Norm.Results.XStop, viewer.AxCWGraphPower1.Axes.Item(1).Maximum)
                                ' The main toolbar is hidden while the viewer is open. The end of
                                ' the test checks that it comes back once the viewer closes.
                                Assert.False(MainForm.ToolBar1.Visible)
                            End Sub)
        WaitForNormIcon(True)

        ' Clear...: port 1's GD+IL and PDA data (the dialog's defaults), modulator bias kept.
        Dim bias As Double = Norm.ModBiasVoltage.RawDataValue
        ProgramFixture.OnUI(Sub()
                                ' The answer is registered before Reset is clicked, because
                                ' PerformClick does not return while the modal dialog is open.
                                ' Unchecking port 2's GD+IL leaves the dialog's defaults for port
                                ' 1.
                                AnswerNormClearDialog(Sub(d)
                                                          d.chkGDIL2.Checked = False
                                                          d.btnOK.PerformClick()
                                                      End Sub)
                                viewer.btnReset.PerformClick()
                            End Sub)
        ' Both port 1 data sets must be gone after the clear.
        Assert.False(InstrumentServer.InstrumentServer.CheckValidFirstPoint(Norm.Results.Port1.GD.RawData))
        Assert.Null(Norm.Results.Port1.PDA.PDAArray)
        Assert.Equal(bias, Norm.ModBiasVoltage.RawDataValue)
        Assert.Contains("GD+IL Correction: N/A", ProgramFixture.OnUI(Function() viewer.txtNormData1.Text))
        WaitForNormIcon(False)

        ProgramFixture.OnUI(Sub() viewer.BtnClose.PerformClick())
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
        Assert.True(ProgramFixture.OnUI(Function() MainForm.ToolBar1.Visible))
    End Sub

    ' J5: Cancel during a normalization keeps the data there were.
    <Fact>
    Public Sub CancelDuringNormalizationAbortsAndLeavesNoData()
        ' Starts from no data, so after the cancel any valid point would mean the aborted run
        ' stored something.
        ClearAllNormalization()
        ProgramFixture.Press(KeyCodes.FPKEY.ACTION_NORMALIZE)
        Dim viewer As ucNormalizationViewer = Panel(Of ucNormalizationViewer)()
        ' The log count is taken before Normalize, so only the cancel of this run matches.
        Dim n As Integer = LogCount()
        ProgramFixture.OnUI(Sub()
                                ' Index 2 is the entry after the two single ports. Abort is
                                ' clicked only once it is enabled, so the run is under way.
                                viewer.cmbPort.SelectedIndex = 2
                                viewer.btnNorm.PerformClick()
                            End Sub)
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() viewer.btnAbort.Enabled), 5)
        ProgramFixture.OnUI(Sub() viewer.btnAbort.PerformClick())
        WaitForLogged(n, "Normalization Canceled")
        ' The viewer must be usable again, with Normalize enabled and the engine idle, before data
        ' is checked.
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso ProgramFixture.OnUI(Function() viewer.btnNorm.Enabled), 10)
        Assert.False(InstrumentServer.InstrumentServer.CheckValidFirstPoint(Norm.Results.Port1.GD.RawData))
        Assert.False(InstrumentServer.InstrumentServer.CheckValidFirstPoint(Norm.Results.Port2.GD.RawData))
    End Sub

    ' J5 rule: the icon turns bad after a setting the normalization does not cover, and good again.
    <Fact>
    Public Sub NormalizationIconFollowsTheSettingsItCovers()
        ClearAllNormalization()
        ProgramFixture.OnUI(Sub() Settings.PortMode = ePortsEnabled.Port1)
        NormalizeFromViewer(0, False)
        ProgramFixture.OnUI(Sub() Panel(Of ucNormalizationViewer)().BtnClose.PerformClick())
        WaitForNormIcon(True)
        ' Worked example: if normalization stops at 1600, a stop of 1620 lies outside it and the
        ' icon turns invalid; 1595 lies inside and it turns valid again.
        Dim normStop As Double = Norm.Results.XStop

        ' A port change, a range change and a dispersion-mode change are each tried, and each must
        ' flip the icon both ways.
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_PORT)
        Dim ports As ucPorts = Panel(Of ucPorts)()
        ProgramFixture.OnUI(Sub() ports.radPort2.Checked = True)
        WaitForNormIcon(False)
        ProgramFixture.OnUI(Sub() ports.radPort1.Checked = True)
        WaitForNormIcon(True)

        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_MEASRANGE)
        Dim range As ucWavelength = Panel(Of ucWavelength)()
        ProgramFixture.OnUI(Sub() range.AxNumStop.Value = normStop + 20)
        WaitForNormIcon(False)
        ProgramFixture.OnUI(Sub() range.AxNumStop.Value = normStop - 5)
        WaitForNormIcon(True)

        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_CDPMD)
        Dim cdpmd As ucCDPMD = Panel(Of ucCDPMD)()
        ProgramFixture.OnUI(Sub() cdpmd.radDispCDStepped.Checked = True)
        WaitForNormIcon(False)
        ProgramFixture.OnUI(Sub() cdpmd.radDispCDSwept.Checked = True)
        WaitForNormIcon(True)
        ' The normalization is cleared, so later tests do not start with valid data.
        ClearAllNormalization()
    End Sub

    ' J6
    <Fact>
    Public Sub LengthPanelSpecifiesLengthsMeasuresThemAndShowsThemInPanelAndInfoArea()
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_LENGTH)
        Dim len As ucLength = Panel(Of ucLength)()
        ProgramFixture.OnUI(Sub()
                                ' Setting the panel's controls writes straight through to the
                                ' settings, checked right after.
                                len.AxNumSpecified1.Value = 25
                                len.AxNumSpecified2.Value = 40
                            End Sub)
        Assert.Equal(25.0, Settings.Length.SpecifiedLengthPort1)
        Assert.Equal(40.0, Settings.Length.SpecifiedLengthPort2)

        ' Begin Length switches the panel to Measure; a larger index gives a shorter length.
        ProgramFixture.Press(KeyCodes.FPKEY.ACTION_LENGTH)
        Assert.Equal(ODALength.eLengthMode.Measured, Settings.Length.LengthMode)
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso
                                          InstServer.MeasState.MeasurementObj.Results.Port2.FiberLengthResults > 0, 10)
        Dim atDefault As Double = InstServer.MeasState.MeasurementObj.Results.Port1.FiberLengthResults
        ProgramFixture.OnUI(Sub() len.AxNumIndexRefraction.Value = 1.6)
        Assert.Equal(1.6, Settings.Length.IndexOfRefraction)
        ProgramFixture.OnUI(Sub() len.btnBeginLength.PerformClick())
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso
                                          InstServer.MeasState.MeasurementObj.Results.Port1.FiberLengthResults < atDefault, 10)
        Dim r = InstServer.MeasState.MeasurementObj.Results
        ' Length scales inversely with the index. Example: 10 m at the first index becomes 10 ×
        ' 1.468 / 1.6 ≈ 9.175 m, accepted within 0.02 m.
        Assert.InRange(r.Port1.FiberLengthResults, atDefault * 1.468 / 1.6 - 0.02, atDefault * 1.468 / 1.6 + 0.02)
        ProgramFixture.OnUI(Sub()
                                ' The panel shows lengths rounded to 3 decimals.
                                Assert.Equal(Math.Round(r.Port1.FiberLengthResults, 3), len.AxNumMeasured1.Value)
                                Assert.Equal(Math.Round(r.Port2.FiberLengthResults, 3), len.AxNumMeasured2.Value)
                                ' Info-area choice 2 shows port 2's length. After Defaults the
                                ' same line must show the specified length, and the choice is put
                                ' back to 0 at the end.
                                MainForm.cmbInfoArea.SelectedIndex = 2
                                Assert.Equal("Length-2: " & r.Port2.FiberLengthResults.ToString("#0.000") & " m ", MainForm.lblInfoArea.Text)
                            End Sub)

        ProgramFixture.OnUI(Sub() len.btnDefaults.PerformClick())
        ' Defaults returns the mode to Specified and the length and index to their validation
        ' defaults.
        Assert.Equal(ODALength.eLengthMode.Specified, Settings.Length.LengthMode)
        Assert.Equal(Settings.Length.ValidSpecifiedLength.DefaultValue, Settings.Length.SpecifiedLengthPort1)
        Assert.Equal(Settings.Length.ValidIndexOfRefraction.DefaultValue, Settings.Length.IndexOfRefraction)
        ProgramFixture.OnUI(Sub()
                                Assert.Equal(0, len.cmbLengthMode.SelectedIndex)
                                Assert.Equal("Length-2: " & Settings.Length.SpecifiedLengthPort2.ToString("#0.000") & " m ", MainForm.lblInfoArea.Text)
                                MainForm.cmbInfoArea.SelectedIndex = 0
                            End Sub)
    End Sub

    ' J6: the panel the Length key opens closes back to the view the key was pressed in.
    <Fact>
    Public Sub LengthKeyPanelClosesBackToTheViewItWasPressedIn()
        ' The X-scale key sets up a view first, and the layout is then switched to Half with no
        ' panel open.
        ProgramFixture.Press(KeyCodes.FPKEY.DISP_X)
        ProgramFixture.OnUI(Sub()
                                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
                                UIManager.ToggleLayout(eLayoutMode.Half)
                            End Sub)
        Try
            ProgramFixture.Press(KeyCodes.FPKEY.ACTION_LENGTH)
            ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle, 10)
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
            ' Closing the panel opened by the Length key must leave the Half layout as it was.
            Assert.Equal(eLayoutMode.Half, ODADisp.GraphLayout)
        Finally
            ' The layout is put back to Large even on failure, so later tests see the usual graph
            ' size.
            ProgramFixture.OnUI(Sub() UIManager.ToggleLayout(eLayoutMode.Large))
        End Try
    End Sub

    ' J7
    <Fact>
    Public Sub OptimizeModulatorBiasShowsTheNewVoltageInInfoArea()
        ProgramFixture.OnUI(Sub()
                                ' A voltage of -5 makes any newly found voltage detectable.
                                ' Info-area choice 0 shows the bias.
                                Norm.ModBiasVoltage.RawDataValue = -5.0
                                MainForm.cmbInfoArea.SelectedIndex = 0
                                MainForm.itmBeginModBias.PerformClick()
                            End Sub)
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso Norm.ModBiasVoltage.RawDataValue <> -5.0, 10)
        Dim v As Double = Norm.ModBiasVoltage.RawDataValue
        ' The label must show the new voltage in "#.00" form, e.g. "Mod Bias: 1.25 V".
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() MainForm.lblInfoArea.Text) = "Mod Bias: " & v.ToString("#.00") & " V", 5)
    End Sub

    ' J19
    <Fact>
    Public Sub QuickSetupWizardPagesShowDetailsAndSaveWritesTheSettings()
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_WIZARD)
        ' The first page is the DUT configuration; 1-in-1-out is later checked as Port1.
        Dim dut As ucWizDUTConfig = Panel(Of ucWizDUTConfig)()
        ProgramFixture.OnUI(Sub()
                                dut.rad1In1Out.Checked = True
                                dut.btnNext.PerformClick()
                            End Sub)
        Dim meas As ucWizMeasType = Panel(Of ucWizMeasType)()
        ProgramFixture.OnUI(Sub()
                                meas.radGDStepped.Checked = True
                                ' Previous must return to the DUT page, with the wizard's pages
                                ' reused on the way forward again.
                                meas.btnPrevious.PerformClick()
                            End Sub)
        Assert.Equal(DisplayUI.PanelName.setupWizDUTConfig, UIManager.CurrentPanel)
        ProgramFixture.OnUI(Sub() dut.btnNext.PerformClick())
        ProgramFixture.OnUI(Sub() meas.btnNext.PerformClick())
        Dim q As ucWizQuality = Panel(Of ucWizQuality)()
        ProgramFixture.OnUI(Sub()
                                Assert.Equal("GD/CD Stepped", q.lblMeasType.Text)
                                q.AxNumStart.Value = 1530
                                q.AxNumStop.Value = 1580
                                ' Resolution slider 3 and sensitivity slider 1 in Stepped mode
                                ' give the details checked below, e.g. 201 points over 1530–1580
                                ' at 0.25 nm.
                                q.tbarRes.Value = 3
                                q.tbarSens.Value = 1
                                Assert.Equal("Trace Points: 201" & vbCrLf & "Increment: 0.2500 nm" & vbCrLf & "RFMod Freq: 0.5GHz", q.lblResDetail.Text)
                                Assert.Equal("IF Bandwidth: 1000 Hz" & vbCrLf & "Samples/Wavelength: 21", q.lblSensDetail.Text)
                                ' 201 steps of 21 samples at 1000 Hz plus 0.1 s settling: 24 s.
                                Assert.Equal("00:00:24", q.lblTime.Text)
                                ' Save & Exit closes the wizard and writes its values to the live
                                ' settings, checked in the With block.
                                q.btnSaveExit.PerformClick()
                            End Sub)
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
        With Settings
            Assert.Equal(eDispersionMode.Stepped, .DispersionMode)
            Assert.Equal(ePortsEnabled.Port1, .PortMode)
            Assert.Equal(1530.0, .XAxisParams.XAxisStart)
            Assert.Equal(1580.0, .XAxisParams.XAxisStop)
            Assert.Equal(0.25, .Resolution.IncrementSteppedMode, 6)
            Assert.Equal(21, .Sensitivity.SamplesPerWavelengthStep)
            Assert.Equal(ODASensitivity.eIFBandwidth.Hz1000, .Sensitivity.IFBandwidth)
            Assert.False(.Resolution.AutoRFModulationFrequency)
            Assert.Equal(500000000.0, .Resolution.RFModulationFrequency)
        End With

        ' Save & Normalize opens the viewer on both ports for a dual-input device.
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_WIZARD)
        ProgramFixture.OnUI(Sub()
                                dut.rad2In2Out.Checked = True
                                dut.btnNext.PerformClick()
                            End Sub)
        ProgramFixture.OnUI(Sub() meas.btnNext.PerformClick())
        ProgramFixture.OnUI(Sub() q.btnNorm.PerformClick())
        Assert.Equal(DisplayUI.PanelName.utilNormViewer, UIManager.CurrentPanel)
        ' Choosing two inputs selects viewer entry 2 and sets PortMode to Both.
        Assert.Equal(2, ProgramFixture.OnUI(Function() MainForm.UcNormalizationViewer1.cmbPort.SelectedIndex))
        Assert.Equal(ePortsEnabled.Both, Settings.PortMode)

        ' Cancel leaves the settings as they are.
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        Dim start As Double = Settings.XAxisParams.XAxisStart
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_WIZARD)
        ProgramFixture.OnUI(Sub() dut.btnNext.PerformClick())
        ProgramFixture.OnUI(Sub() meas.btnNext.PerformClick())
        ProgramFixture.OnUI(Sub()
                                q.AxNumStart.Value = 1600
                                ' Discard & Exit must leave the start as it was before the wizard,
                                ' although 1600 was typed.
                                q.btnDiscardExit.PerformClick()
                            End Sub)
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
        Assert.Equal(start, Settings.XAxisParams.XAxisStart)
    End Sub

    ' J19 rule: the start/stop clamping of QuickSetupSettings.
    <Theory>
    <InlineData(True, 1700.0, 1639.9, 1640.0)>
    <InlineData(True, 1600.0, 1600.0, 1640.0)>
    <InlineData(True, 1400.0, 1510.0, 1580.0)>
    <InlineData(False, 1400.0, 1510.0, 1510.1)>
    <InlineData(False, 1515.0, 1510.0, 1515.0)>
    <InlineData(False, 1700.0, 1520.0, 1640.0)>
    Public Sub QuickSetupRangeClampsToLaserAndKeepsStartBelowStop(ByVal setStart As Boolean, ByVal value As Double, ByVal expStart As Double, ByVal expStop As Double)
        ' Laser limits are 1510–1640. Stop is set before start, so both take effect. Traces: start
        ' 1700 is clamped to 1640 and then kept 0.1 below the stop, giving 1639.9/1640. Start 1600
        ' above stop 1580 pushes stop to 1640. Start 1400 is clamped to 1510. Stop 1400 is clamped
        ' to 1510 and start moves below it, stop becoming 1510.1. Stop 1515 below start 1520 sends
        ' start to 1510. Stop 1700 is clamped to 1640.
        Dim q As New QuickSetupSettings(1510, 1640)
        q.StopWL = 1580
        q.StartWL = 1520
        If setStart Then q.StartWL = value Else q.StopWL = value
        Assert.Equal(expStart, q.StartWL, 6)
        Assert.Equal(expStop, q.StopWL, 6)
    End Sub

    ' J19 rule: the resolution and sensitivity tables, re-applied when the mode changes.
    <Theory>
    <InlineData(eDispersionMode.Swept, 0, 0, 801, 2000, 2000, 1)>
    <InlineData(eDispersionMode.Swept, 3, 4, 1601, 500, 30, 1)>
    <InlineData(eDispersionMode.Stepped, 1, 4, 51, 2000, 30, 41)>
    <InlineData(eDispersionMode.SteppedPolarization, 4, 3, 401, 500, 70, 201)>
    Public Sub QuickSetupTablesGiveSweepAndSensitivityForModeAndSliders(ByVal mode As eDispersionMode, ByVal res As Integer, ByVal sens As Integer,
                                                                       ByVal points As Integer, ByVal modFreq As Integer, ByVal ifbw As Integer, ByVal samples As Integer)
        Dim q As New QuickSetupSettings(1510, 1640)
        ' The sliders are set in Stepped mode and only then is the mode changed, so the checks
        ' show the tables re-applied on the change. Example: Swept with sliders 3 and 4 gives 1601
        ' points, 500 modulation, 30 IFBW and 1 sample.
        q.DispersionMode = eDispersionMode.Stepped
        q.ResolutionTrackIndex(res)
        q.SensitivityTrackIndex(sens)
        q.DispersionMode = mode
        Assert.Equal(points, q.TracePoints)
        Assert.Equal(modFreq, q.ModFreq)
        Assert.Equal(ifbw, CInt(q.IFBW))
        Assert.Equal(samples, q.SamplesPerWL)
        ' An index past the tables leaves the values.
        q.ResolutionTrackIndex(7)
        Assert.Equal(points, q.TracePoints)
    End Sub

    ' J20
    <Fact>
    Public Sub CDPMDPanelShowsWritesAndRestoresDispersionMode()
        ProgramFixture.OnUI(Sub() Settings.DispersionMode = eDispersionMode.Stepped)
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_CDPMD)
        Dim p As ucCDPMD = Panel(Of ucCDPMD)()
        ' The panel must show the mode set beforehand, then write a new choice at once. Defaults
        ' gives Swept.
        Assert.True(ProgramFixture.OnUI(Function() p.radDispCDStepped.Checked))
        ProgramFixture.OnUI(Sub() p.radDispCDPMDStepped.Checked = True)
        Assert.Equal(eDispersionMode.SteppedPolarization, Settings.DispersionMode)
        ProgramFixture.OnUI(Sub() p.btnDefaults.PerformClick())
        Assert.Equal(eDispersionMode.Swept, Settings.DispersionMode)
    End Sub

    ' J21
    <Fact>
    Public Sub PortsPanelShowsWritesAndRestoresPortMode()
        ProgramFixture.OnUI(Sub() Settings.PortMode = ePortsEnabled.Both)
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_PORT)
        Dim p As ucPorts = Panel(Of ucPorts)()
        ' Both ports show as the All choice, and Defaults gives Port1.
        Assert.True(ProgramFixture.OnUI(Function() p.radPortAll.Checked))
        ProgramFixture.OnUI(Sub() p.radPort2.Checked = True)
        Assert.Equal(ePortsEnabled.Port2, Settings.PortMode)
        ProgramFixture.OnUI(Sub() p.btnDefaults.PerformClick())
        Assert.Equal(ePortsEnabled.Port1, Settings.PortMode)
    End Sub

    ' J22
    <Fact>
    Public Sub MeasurementRangePanelWritesRefusesCopiesFromGraphAndRestores()
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_MEASRANGE)
        Dim p As ucWavelength = Panel(Of ucWavelength)()
        Dim limits As clsValidateParams = Settings.XAxisParams.ValidXAxisStartStop
        ProgramFixture.OnUI(Sub() p.AxNumStart.Value = 1530)
        Assert.Equal(1530.0, Settings.XAxisParams.XAxisStart)

        Dim n As Integer = LogCount()
        ' A stop of 1700 is refused with a log entry, and both the setting and the control end at
        ' the range's maximum.
        ProgramFixture.OnUI(Sub() p.AxNumStop.Value = 1700)
        WaitForLogged(n, "Measurement stop wavelength out of range: 1700")
        Assert.Equal(limits.LimitMax, Settings.XAxisParams.XAxisStop)
        Assert.Equal(limits.LimitMax, ProgramFixture.OnUI(Function() p.AxNumStop.Value))

        ProgramFixture.OnUI(Sub()
                                ODADisp.ActiveGraph.XStart = 1545
                                ODADisp.ActiveGraph.XStop = 1555
                                ' Copy from Graph takes the active graph's X start and stop, here
                                ' 1545 and 1555.
                                p.btnCopyFromGraph.PerformClick()
                            End Sub)
        Assert.Equal(1545.0, Settings.XAxisParams.XAxisStart)
        Assert.Equal(1555.0, Settings.XAxisParams.XAxisStop)

        ' Defaults puts the range at the validation limits, both in the setting and in the
        ' control.
        ProgramFixture.OnUI(Sub() p.btnDefaults.PerformClick())
        Assert.Equal(limits.LimitMin, Settings.XAxisParams.XAxisStart)
        Assert.Equal(limits.LimitMax, Settings.XAxisParams.XAxisStop)
        Assert.Equal(limits.LimitMin, ProgramFixture.OnUI(Function() p.AxNumStart.Value))
    End Sub

    ' J22 rule: a start past the stop (or a stop below the start) moves the other one, and the
    ' panel shows both as the instrument keeps them.
    <Theory>
    <InlineData(True, 1600.0)>
    <InlineData(False, 1515.0)>
    Public Sub MeasurementRangeCouplesStartAndStop(ByVal setStart As Boolean, ByVal value As Double)
        ' Starting from 1520–1570: a start of 1600 pushes the stop just above it, and a stop of
        ' 1515 pulls the start just below it. The gap stays under 1 nm, and the panel shows both
        ' values as kept.
        ProgramFixture.OnUI(Sub()
                                Settings.XAxisParams.XAxisStart = 1520
                                Settings.XAxisParams.XAxisStop = 1570
                            End Sub)
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_MEASRANGE)
        Dim p As ucWavelength = Panel(Of ucWavelength)()
        ProgramFixture.OnUI(Sub()
                                If setStart Then p.AxNumStart.Value = value Else p.AxNumStop.Value = value
                            End Sub)
        Dim x As ODAXAxis = Settings.XAxisParams
        Assert.Equal(value, If(setStart, x.XAxisStart, x.XAxisStop))
        Assert.True(x.XAxisStop > x.XAxisStart)
        Assert.True(x.XAxisStop - x.XAxisStart < 1)
        ProgramFixture.OnUI(Sub()
                                Assert.Equal(x.XAxisStart, p.AxNumStart.Value)
                                Assert.Equal(x.XAxisStop, p.AxNumStop.Value)
                            End Sub)
    End Sub

    ' J23
    <Fact>
    Public Sub NormalizationRangePanelCustomRangeRefusesAndRestores()
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_NORMRANGE)
        Dim p As ucNormalize = Panel(Of ucNormalize)()
        ' Custom turns the flag on and enables the start and stop controls, whose values then go
        ' straight to the normalization range.
        ProgramFixture.OnUI(Sub() p.radCustom.Checked = True)
        Assert.True(Norm.CustomNormalizationRange)
        Assert.True(ProgramFixture.OnUI(Function() p.AxNumStart.Enabled))
        ProgramFixture.OnUI(Sub()
                                p.AxNumStart.Value = 1525
                                p.AxNumStop.Value = 1590
                            End Sub)
        Assert.Equal(1525.0, Norm.XStart)
        Assert.Equal(1590.0, Norm.XStop)

        Dim n As Integer = LogCount()
        ' The refused start is logged, and the control and the kept normalization start agree
        ' afterwards.
        ProgramFixture.OnUI(Sub() p.AxNumStart.Value = 1400)
        WaitForLogged(n, "Normalization start wavelength out of range: 1400")
        Assert.Equal(ProgramFixture.OnUI(Function() p.AxNumStart.Value), Norm.XStart)

        ProgramFixture.OnUI(Sub() p.btnDefaults.PerformClick())
        ' A freshly constructed ODANormal supplies the default range that Defaults must give.
        Dim fresh As New ODANormal()
        Assert.Equal(fresh.XStart, Norm.XStart)
        Assert.Equal(fresh.XStop, Norm.XStop)
        ProgramFixture.OnUI(Sub() p.radUseMeas.Checked = True)
        Assert.False(Norm.CustomNormalizationRange)
    End Sub

    ' J24
    <Fact>
    Public Sub SensitivityResolutionPanelWritesRefusesAndRestores()
        ProgramFixture.OnUI(Sub()
                                Settings.DispersionMode = eDispersionMode.Stepped
                                Settings.XAxisParams.XAxisStart = 1520
                                Settings.XAxisParams.XAxisStop = 1570
                            End Sub)
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_SENSRES)
        Dim p As ucSensRes = Panel(Of ucSensRes)()
        ' Over 1520–1570 an increment of 0.25 gives 50 / 0.25 + 1 = 201 points, which the panel
        ' shows.
        ProgramFixture.OnUI(Sub() p.axNumIncrementSteppedMode.Value = 0.25)
        Assert.Equal(0.25, Settings.Resolution.IncrementSteppedMode, 6)
        Assert.Equal(201.0, ProgramFixture.OnUI(Function() p.AxNumTracePointsSteppedMode.Value))

        Dim n As Integer = LogCount()
        ' 40 is refused and logged; both the setting and the control keep 0.25.
        ProgramFixture.OnUI(Sub() p.axNumIncrementSteppedMode.Value = 40)
        WaitForLogged(n, "Invalid wavelength increment: 40")
        Assert.Equal(0.25, Settings.Resolution.IncrementSteppedMode, 6)
        Assert.Equal(0.25, ProgramFixture.OnUI(Function() p.axNumIncrementSteppedMode.Value), 6)

        ProgramFixture.OnUI(Sub() p.AxNumSamplesPerPointSteppedMode.Value = 41)
        Assert.Equal(41, Settings.Sensitivity.SamplesPerWavelengthStep)

        ProgramFixture.OnUI(Sub() p.btnDefaults.PerformClick())
        ' A fresh ODASettings supplies the defaults that Defaults must restore, in the settings
        ' and on the panel.
        Dim fresh As New ODASettings()
        Assert.Equal(fresh.Resolution.IncrementSteppedMode, Settings.Resolution.IncrementSteppedMode)
        Assert.Equal(fresh.Sensitivity.SamplesPerWavelengthStep, Settings.Sensitivity.SamplesPerWavelengthStep)
        Assert.Equal(fresh.Sensitivity.IFBandwidth, Settings.Sensitivity.IFBandwidth)
        Assert.Equal(CDbl(fresh.Sensitivity.SamplesPerWavelengthStep), ProgramFixture.OnUI(Function() p.AxNumSamplesPerPointSteppedMode.Value))
    End Sub

    ' J25
    <Fact>
    Public Sub LaserSetupSettleNowShowsTheNextLambdaZero()
        ProgramFixture.Press(KeyCodes.FPKEY.SETUP_LASER)
        Dim p As ucTLSPower = Panel(Of ucTLSPower)()
        ProgramFixture.OnUI(Sub()
                                ' The label is emptied, so the wait only passes once Settle Now
                                ' writes a new text, which must be a whole number of minutes.
                                p.lblNextLambdaZero.Text = ""
                                p.btnSettleNow.PerformClick()
                            End Sub)
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() p.lblNextLambdaZero.Text).EndsWith(" minutes") AndAlso
                                          InstServer.EngineState = enumEngineState.Idle, 15)
        Assert.Matches("^\d+ minutes$", ProgramFixture.OnUI(Function() p.lblNextLambdaZero.Text))
        ' Close must leave no panel open.
        ProgramFixture.OnUI(Sub() p.btnClose.PerformClick())
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
    End Sub
End Class
