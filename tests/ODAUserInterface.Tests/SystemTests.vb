' Drives the running program's System menu, status row and utility panels, then checks the effects
' on the instrument server, the MainForm controls and the display. Control changes go through
' ProgramFixture.OnUI, and effects that arrive later from the server are polled with
' ProgramFixture.WaitFor. Every test in the "Program" collection shares one program instance, so
' tests that wipe the status log or change configuration, environment variables, panels or the
' laser put them back in Finally blocks. The helpers KeepStatusLog, PresetAndWait, NewestRowText
' and SystemMenuItem hold the steps that several tests repeat.
Imports System.Linq
Imports System.Reflection
Imports ServerClass = Agilent.RALVITRA.Ag86038x.InstrumentServer.InstrumentServer
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' The System menu's jobs: laser, preset, local, wavelength meter, status log and status row,
''' configuration and the real-time port monitor.
''' </summary>
<Collection("Program")>
Public Class SystemTests
    Public Sub New(ByVal program As ProgramFixture)
        ' xUnit creates a fresh instance for each test and runs tests of one collection one at a
        ' time, so this wait keeps work left running by the previous test from overlapping this
        ' one.
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 30)
    End Sub

    Private Shared ReadOnly Property Row As ucStatusRow
        Get
            Return MainForm.UcStatusRow1
        End Get
    End Property

    ''' <summary>The live System menu item with this caption.</summary>
    Private Shared Function SystemMenuItem(ByVal caption As String) As MenuItem
        ' Captions are compared as written, ampersand mnemonics included, so callers must pass for
        ' example "Laser O&n" rather than "Laser On".
        For Each top As MenuItem In MainForm.Menu.MenuItems
            If top.Text = "S&ystem" Then
                For Each item As MenuItem In top.MenuItems
                    If item.Text = caption Then Return item
                Next
            End If
        Next
        ' A missing caption gives Nothing, so a caller that reads Checked on it fails with an
        ' exception rather than a false result.
        Return Nothing
    End Function

    Private Shared Function NewestRowText() As String
        ' Returns an empty string for an empty list, so WaitFor predicates that compare against a
        ' summary just stay false instead of throwing on Items(0).
        Return ProgramFixture.OnUI(Function() If(Row.lvwStatus.Items.Count > 0, Row.lvwStatus.Items(0).Text, ""))
    End Function

    ''' <summary>Saves the status log; the returned action puts it back (Clear and overflow tests wipe it).</summary>
    Private Shared Function KeepStatusLog() As Action
        ' The snapshot is taken before the test runs, so the entries it logs or clears do not come
        ' back on restore.
        Dim saved As StatusEntry() = InstServer.StatusLogEntries
        Return Sub()
                   ' Clearing first leaves only the "Cleared Status Log" entry, and the wait makes
                   ' sure the row has shown it before the old entries are inserted.
                   InstServer.ClearStatusLog()
                   ProgramFixture.WaitFor(Function() NewestRowText() = "Cleared Status Log", 10)
                   For Each e As StatusEntry In saved
                       ' The entries go back in their saved order, with both flags False, so
                       ' restoring them neither blinks the row nor repeats side effects of the
                       ' original messages.
                       InstServer.PrivateInsertStatusLogEntry(e.MessageType, e.Summary, e.Detail, False, False)
                   Next
                   ' The row is re-read from the server log afterwards, because the inserted
                   ' entries do not reach it on their own here.
                   ProgramFixture.OnUI(Sub() Row.SyncStatusLog())
               End Sub
    End Function

    ''' <summary>Presses Preset and waits for the recalled preset state (a new display) and idle.</summary>
    Private Shared Sub PresetAndWait()
        ' Preset replaces the display object, so holding the old reference and later testing IsNot
        ' tells a finished recall from a display that was only idle already.
        Dim display As ODADisplay = ODADisp
        ProgramFixture.Press(KeyCodes.FPKEY.SYS_PRESET)
        ProgramFixture.WaitFor(Function() ODADisp IsNot display AndAlso ProgramFixture.IsIdle(), 20)
    End Sub

    ' J12
    <Fact>
    Public Sub LaserOnOffFromMenuAndStatusIconMoveIconAndChecks()
        ProgramFixture.OnUI(Sub() MainForm.itmTLSOn.PerformClick())
        Assert.True(InstServer.LaserIsOn)
        ' Both the status row's context menu and the System menu must move their checks together,
        ' whichever of them switched the laser.
        Assert.True(ProgramFixture.OnUI(Function() Row.itmLaserOn.Checked AndAlso Not Row.itmLaserOff.Checked AndAlso
                                                   SystemMenuItem("Laser O&n").Checked AndAlso Not SystemMenuItem("Laser O&ff").Checked))

        ProgramFixture.OnUI(Sub() Row.itmLaserOff.PerformClick())
        Assert.False(InstServer.LaserIsOn)
        Assert.True(ProgramFixture.OnUI(Function() Row.itmLaserOff.Checked AndAlso Not Row.itmLaserOn.Checked AndAlso
                                                   SystemMenuItem("Laser O&ff").Checked AndAlso Not SystemMenuItem("Laser O&n").Checked))
    End Sub

    ' J13
    <Fact>
    Public Sub PresetRecallsPresetFileAndPresetDisplayRestoresDisplayDefaults()
        ' The layout is saved because Preset Display forces the Half layout, and the last step
        ' puts it back.
        Dim layout As eLayoutMode = ODADisp.GraphLayout
        Dim xAxis = InstServer.MeasState.MeasurementObj.Settings.XAxisParams
        ProgramFixture.OnUI(Sub()
                                ' Moving the start off its default by 10 and setting a reference
                                ' level of 3 makes the recall visible when both return to default.
                                xAxis.XAxisStart = xAxis.ValidXAxisStartStop.DefaultValue + 10
                                ODADisp(0)(0).ReferenceLevel = 3
                            End Sub)

        PresetAndWait()
        ' The settings are read again through MeasState rather than through xAxis, so the check
        ' holds even if Preset installed new settings objects.
        Assert.Equal(xAxis.ValidXAxisStartStop.DefaultValue, InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart)
        Assert.Equal(0.0, ODADisp(0)(0).ReferenceLevel)

        ' The sensitivity object is taken after Preset, and the later assert reads this same
        ' object, so Preset Display must reset GDOffsetMode in place.
        Dim sens = InstServer.MeasState.MeasurementObj.Settings.Sensitivity
        sens.GDOffsetMode = ODASensitivity.eGDOffsetMode.NoOffset
        Dim before As ODADisplay = ODADisp
        ProgramFixture.OnUI(Sub() MainForm.itmPresetDisplay.PerformClick())
        ' NotSame checks that Preset Display built a new display object rather than editing the
        ' old one.
        Assert.NotSame(before, ODADisp)
        Assert.Equal(eLayoutMode.Half, ODADisp.GraphLayout)
        Assert.Equal(ODASensitivity.eGDOffsetMode.AveragePeak, sens.GDOffsetMode)
        ProgramFixture.OnUI(Sub() UIManager.ToggleLayout(layout))
    End Sub

    ' J14
    <Fact>
    Public Sub LocalLeavesRemoteModeAndHidesTheBanner()
        ProgramFixture.OnUI(Sub() UIManager.AnnounceRemote("SYSTEST-CLIENT"))
        ' AnnounceRemote switches the GUI into remote state and shows the pnlRemoted banner, and
        ' the check runs on the UI thread where both are read.
        Assert.True(ProgramFixture.OnUI(Function() UIManager.GUIState = DisplayUI.eGUIState.Remote AndAlso MainForm.pnlRemoted.Visible))
        ' In remote mode the front-panel keys are dropped (the log panel stays shut).
        ProgramFixture.Press(KeyCodes.FPKEY.SYS_STATUSLOG)
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)

        ProgramFixture.OnUI(Sub() MainForm.BtnLocal.PerformClick())
        ' Pressing Local must undo every part of remote mode: the flag, the banner, the hidden
        ' toolbar and the disabled status row.
        Assert.True(ProgramFixture.OnUI(Function() Not UIManager.RemoteMode AndAlso Not MainForm.pnlRemoted.Visible AndAlso
                                                   MainForm.ToolBar1.Visible AndAlso Row.Enabled))
    End Sub

    ' J15: the stand-in finds its meter at Preset when ODA_WAVELENGTH_METER is set; a
    ' measurement then runs the meter's step.
    <Fact>
    Public Sub WavelengthMeterPanelShowsWhetherTheMeterIsDetected()
        Try
            ' The True pass runs first, and the Finally block removes the variable, so later tests
            ' start with no meter whatever happens here.
            For Each detected As Boolean In {True, False}
                ' Setting Nothing removes the variable from the process environment instead of
                ' leaving it set to an empty value.
                Environment.SetEnvironmentVariable("ODA_WAVELENGTH_METER", If(detected, "1", Nothing))
                ' Preset comes after each change of the variable, so the panel shows the result of
                ' a fresh detection.
                PresetAndWait()
                ProgramFixture.Press(KeyCodes.FPKEY.SYS_WAVEMETER)
                Assert.Equal(DisplayUI.PanelName.utilWavemeter, UIManager.CurrentPanel)
                Dim shown = ProgramFixture.OnUI(Function() Tuple.Create(MainForm.UcWavelengthMeter1.txtDetected.Text, MainForm.UcWavelengthMeter1.lblPreset.Visible))
                Assert.Equal(If(detected, "Detected", "Not Detected"), shown.Item1)
                ' The preset label is expected to be visible only when no meter was found.
                Assert.Equal(Not detected, shown.Item2)
                ProgramFixture.OnUI(Sub() MainForm.UcWavelengthMeter1.btnOK.PerformClick())
                Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)

                ' Only entries logged after this count are searched, so an earlier "Performing
                ' Wavelength Correction" entry cannot satisfy the False pass.
                Dim since As Integer = InstServer.StatusLogEntries.Length
                ProgramFixture.Measure()
                Assert.Equal(detected, InstServer.StatusLogEntries.Skip(since).Any(Function(e) e.Summary = "Performing Wavelength Correction"))
            Next
        Finally
            Environment.SetEnvironmentVariable("ODA_WAVELENGTH_METER", Nothing)
        End Try
    End Sub

    ' J16: the panel
    <Fact>
    Public Sub StatusLogListsNewestFirstShowsDetailsClearsAndLinksToExport()
        Dim restore As Action = KeepStatusLog()
        Dim log As ucStatusLog = MainForm.UcStatusLog1
        Try
            ' The older entry has a Warning type and a detail text, while the newer one is
            ' Information with an empty detail, so selecting each shows a different panel text.
            InstServer.LogStatus(EventLogEntryType.Warning, "systest older", "older details", False, False)
            InstServer.LogStatus(EventLogEntryType.Information, "systest newer", "", False, False)
            ' Waiting for the row makes sure both entries are in the server log before the panel
            ' lists it.
            ProgramFixture.WaitFor(Function() NewestRowText() = "systest newer", 10)

            ProgramFixture.Press(KeyCodes.FPKEY.SYS_STATUSLOG)
            Assert.Equal(DisplayUI.PanelName.utilStatusLog, UIManager.CurrentPanel)
            ProgramFixture.OnUI(Sub()
                                    ' The panel lists the whole server log, newest entry at index
                                    ' 0.
                                    Assert.Equal(InstServer.StatusLogEntries.Length, log.lvwStatusLog.Items.Count)
                                    Assert.Equal("systest newer", log.lvwStatusLog.Items(0).Text)
                                    Assert.Equal("systest older", log.lvwStatusLog.Items(1).Text)
                                    log.lvwStatusLog.Items(1).Selected = True
                                    Assert.Equal(Tuple.Create("systest older", "older details", "Warning"),
                                                 Tuple.Create(log.txtSummary.Text, log.txtDetail.Text, log.txtMessageType.Text))
                                    log.lvwStatusLog.Items(0).Selected = True
                                    ' An empty detail is displayed as "(No Details)" rather than
                                    ' as a blank box.
                                    Assert.Equal("(No Details)", log.txtDetail.Text)
                                End Sub)

            ProgramFixture.OnUI(Sub() log.btnClear.PerformClick())
            ' Clear leaves exactly one row, the "Cleared Status Log" entry that the clear itself
            ' logs.
            ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() log.lvwStatusLog.Items.Count = 1 AndAlso
                                                                            log.lvwStatusLog.Items(0).Text = "Cleared Status Log"), 10)

            ' The Export Status Log link opens the export panel for a .log file.
            ProgramFixture.OnUI(Sub() GetType(ucStatusLog).GetMethod("lnkSave_LinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).
                                    Invoke(log, New Object() {log.lnkSave, New LinkLabelLinkClickedEventArgs(log.lnkSave.Links(0))}))
            ' The private click handler is called by reflection with the label's first link,
            ' because a LinkLabel offers no PerformClick; the panel switch is then read back from
            ' UIManager.
            Assert.Equal(DisplayUI.PanelName.fileExport, UIManager.CurrentPanel)
            Assert.Equal("ODA Status Log (*.log)", ProgramFixture.OnUI(Function() MainForm.UcFileExport1.cmbFileType.Text))
        Finally
            ' The panel is closed before the log is restored, because restore runs Clear and waits
            ' for the status row.
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
            restore()
        End Try
    End Sub

    ' J16: the status row's newest message, tooltip and blink
    <Fact>
    Public Sub StatusRowShowsNewestMessageWithTooltipAndBlinksOnlyForAttention()
        ' The fourth argument True marks the message as needing attention, and that is what starts
        ' the blink timer.
        InstServer.LogStatus(EventLogEntryType.Warning, "systest attention", "", True, False)
        ProgramFixture.WaitFor(Function() NewestRowText() = "systest attention", 10)
        Assert.True(ProgramFixture.OnUI(Function() Row.TimerBlinkRate.Enabled AndAlso Row.ToolTip1.GetToolTip(Row.lvwStatus) = "systest attention"))
        ' The blink ends by itself after four flashes (about 4 s) on the window colour.
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() Not Row.TimerBlinkRate.Enabled), 8)
        ' After the blink the background must be the window colour, not whichever colour the last
        ' flash left.
        Assert.Equal(Color.FromKnownColor(KnownColor.Window), ProgramFixture.OnUI(Function() Row.lvwStatus.BackColor))

        ' A plain message cuts a blink short.
        InstServer.LogStatus(EventLogEntryType.Error, "systest attention 2", "", True, False)
        InstServer.LogStatus(EventLogEntryType.Information, "systest plain", "", False, False)
        ProgramFixture.WaitFor(Function() NewestRowText() = "systest plain", 10)
        ' A plain message arriving during a blink stops the timer, while the attention message
        ' drops to the second row.
        Assert.False(ProgramFixture.OnUI(Function() Row.TimerBlinkRate.Enabled))
        Assert.Equal("systest attention 2", ProgramFixture.OnUI(Function() Row.lvwStatus.Items(1).Text))
    End Sub

    ' Under Mono the list's scroll bars left its item area 3 px high: the newest message was out of sight.
    <Fact>
    Public Sub StatusRowShowsItsNewestMessageInsideTheRow()
        InstServer.LogStatus(EventLogEntryType.Information, "systest first", "", False, False)
        InstServer.LogStatus(EventLogEntryType.Information, "systest second", "", False, False)
        ProgramFixture.WaitFor(Function() NewestRowText() = "systest second", 10)
        ' Mono's list view draws its items on an inner control beside its scroll bars.
        Dim area As Rectangle = ProgramFixture.OnUI(Function() CType(GetType(ListView).GetField("item_control", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Row.lvwStatus), Control).Bounds)
        Dim item As Rectangle = ProgramFixture.OnUI(Function() Row.lvwStatus.Items(0).Bounds)
        ' The message text in the assert shows both rectangles when it fails.
        Assert.True(area.Contains(item), area.ToString() & " " & item.ToString())
    End Sub

    ' J16: the status row's context menus
    <Fact>
    Public Sub StatusRowContextMenusOpenLogSettleLaserFindHeaterAndSetKnob()
        ' Each part of the row has its own context menu: the message list and the laser icon.
        Assert.True(ProgramFixture.OnUI(Function() Row.lvwStatus.ContextMenu Is Row.mnuStatusArea AndAlso Row.picLaserStatus.ContextMenu Is Row.mnuLaserStatus))
        ProgramFixture.OnUI(Sub() Row.itmStatusView.PerformClick())
        Assert.Equal(DisplayUI.PanelName.utilStatusLog, UIManager.CurrentPanel)
        ProgramFixture.Press(KeyCodes.FPKEY.NAV_CLOSE)
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)

        ' The tooltip is cleared first so that the later StartsWith wait can only pass on a
        ' tooltip set after this settling run.
        ProgramFixture.OnUI(Sub() Row.ToolTip1.SetToolTip(Row.picLambdaZero, ""))
        ProgramFixture.OnUI(Sub() Row.itmLambdaZeroNow.PerformClick())
        ' Settling is expected to start during the click itself, so the engine state is read
        ' without waiting.
        Assert.Equal(enumEngineState.SettlingLaser, InstServer.EngineState)
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle AndAlso
            ProgramFixture.OnUI(Function() Row.ToolTip1.GetToolTip(Row.picLambdaZero)).StartsWith("Estimated time until next TLS Settling: "), 10)

        ProgramFixture.OnUI(Sub() Row.itmNewSetPoint.PerformClick())
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() Row.ToolTip1.GetToolTip(Row.picThermalControl)).StartsWith("Laser heater locked"), 10)
        ' The heater tooltip can change before the engine returns to idle, so the test waits for
        ' both before it goes on.
        ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle, 5)

        Dim coarse As Boolean = ODADisp.RPGCoarseMode
        For Each item As MenuItem In {Row.itmCoarse, Row.itmFine}
            ProgramFixture.OnUI(Sub() item.PerformClick())
            ' Each pass expects coarse mode only for the coarse item, so the Coarse pass sets it
            ' True and the Fine pass sets it False, and the clicked item must end up checked.
            Assert.Equal(item Is Row.itmCoarse, ODADisp.RPGCoarseMode)
            Assert.True(ProgramFixture.OnUI(Function() item.Checked))
        Next
        ' The mode from before the test is put back, as the loop leaves it on Fine.
        ODADisp.RPGCoarseMode = coarse
    End Sub

    ''' <summary>
    ''' Past the server's cap the oldest messages give way to the "Maximum Entries Exceeded" notice:
    ''' the status row keeps mirroring the server's log, newest first, the notice once at the bottom.
    ''' </summary>
    <Fact>
    Public Sub StatusRowMirrorsTheServerLogPastItsCap()
        Dim restore As Action = KeepStatusLog()
        Try
            ' Up to the cap at once, then one message at a time as they come from the instrument
            ' (the row reads the server's log when it shows each message).
            ProgramFixture.OnUI(Sub() Row.SyncStatusLog())
            ' count is how many more entries fit under the cap, and the loop logs three more than
            ' that. For example, with a cap of 10 and 4 entries already logged, count is 6, nine
            ' messages are logged, and waits start at the sixth.
            Dim count As Integer = ServerClass.MaxStatusLogEntries - InstServer.StatusLogEntries.Length
            For i As Integer = 1 To count + 3
                Dim summary As String = "systest flood " & i
                InstServer.LogStatus(EventLogEntryType.Information, summary, "", False, False)
                ' Messages below count are logged at once without waiting; from count on, each one
                ' must show in the row before the next, so the row reads the log at every step
                ' past the cap.
                If i >= count Then ProgramFixture.WaitFor(Function() NewestRowText() = summary, 20)
            Next
            Dim server As StatusEntry() = InstServer.StatusLogEntries
            ' The server keeps its log oldest first, so past the cap index 0 holds the exceeded
            ' notice where the oldest entries were dropped.
            Assert.Equal(ServerClass.MaxEntriesExceededSummary, server(0).Summary)
            Dim rows As String() = ProgramFixture.OnUI(Function() Row.lvwStatus.Items.Cast(Of ListViewItem)().Select(Function(it) it.Text).ToArray())
            ' Reversing the server's order gives the row's newest-first order, with the notice as
            ' the bottom row.
            Assert.Equal(server.Select(Function(s) s.Summary).Reverse().ToArray(), rows)
        Finally
            restore()
        End Try
    End Sub

    ' J17
    <Fact>
    Public Sub ConfigurationKeepsLowPowerWarningsAndFindsHeaterSetPoint()
        Dim config = InstServer.MeasState.MeasurementObj.Configuration
        Dim original As Boolean = config.EnableLowPowerWarnings
        Dim panel As ucConfig = MainForm.UcConfig1
        Try
            ' The loop flips the setting and then flips it back, so the second pass also checks
            ' that the first change survived closing the panel with OK.
            For Each wanted As Boolean In {Not original, original}
                ProgramFixture.Press(KeyCodes.FPKEY.SYS_CONFIG)
                Assert.Equal(DisplayUI.PanelName.utilConfig, UIManager.CurrentPanel)
                Assert.Equal(config.EnableLowPowerWarnings, ProgramFixture.OnUI(Function() panel.chkLowPower.Checked))
                ProgramFixture.OnUI(Sub() panel.chkLowPower.Checked = wanted)
                ' The configuration changes as soon as the box is ticked, before OK is pressed.
                Assert.Equal(wanted, config.EnableLowPowerWarnings)
                ProgramFixture.OnUI(Sub() panel.btnOK.PerformClick())
            Next

            ProgramFixture.Press(KeyCodes.FPKEY.SYS_CONFIG)
            ProgramFixture.OnUI(Sub() panel.btnHeaterSetPoint.PerformClick())
            ' The heater button leads to the same heater tooltip and return to idle as the status
            ' row's set-point item.
            ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() Row.ToolTip1.GetToolTip(Row.picThermalControl)).StartsWith("Laser heater locked"), 10)
            ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle, 5)
        Finally
            ' The original value is written straight to the configuration, so an assert failing
            ' mid-loop cannot leave it flipped.
            config.EnableLowPowerWarnings = original
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        End Try
    End Sub

    ' J18
    <Fact>
    Public Sub PortMonitorChartsInstrumentDataUntilClosed()
        Dim monitor As ucPortMonitor = MainForm.UcPortMonitor1
        Dim power As AxCWUIControlsLib.AxCWGraph = monitor.AxCWGraphPower1
        ' The laser state is saved because opening the monitor switches the laser on.
        Dim laserWasOn As Boolean = InstServer.LaserIsOn
        Try
            ProgramFixture.OnUI(Sub() MainForm.itmConfigDriftMonitor.PerformClick())
            Assert.Equal(DisplayUI.PanelName.utilPowerPhaseMonitor, UIManager.CurrentPanel)
            ' The instrument monitors (not a sweep) and the first point re-centres the empty band.
            ProgramFixture.WaitFor(Function() InstServer.AcquisitionMode = enumAcquisitionMode.Monitor AndAlso
                                              InstServer.EngineState = enumEngineState.Measuring, 5)
            ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() power.Axes(2).Maximum <> 0.0003), 5)
            Dim band = ProgramFixture.OnUI(Function() Tuple.Create(power.Axes(2).Minimum, power.Axes(2).Maximum, power.Axes(1).Maximum - power.Axes(1).Minimum))
            ' The band is 4 units/div tall, two either side of its centre: with 0.02 per division
            ' that is 0.08, and Item1 + 0.04 is the centre.
            Assert.Equal(4 * 0.02, band.Item2 - band.Item1, 6)
            Assert.InRange(band.Item1 + 0.04, -30.0, -0.1) ' a loss in dB, from the device model
            ' The X axis covers 134 with the default period, and doubling the period doubles it to
            ' 268 below.
            Assert.Equal(134.0, band.Item3)

            ' Units/div keeps the centre; a 2 minute span doubles the X range; Clear empties the band.
            Dim rescaled = ProgramFixture.OnUI(Function()
                                                   ' The centre is read and the scale set in one UI
                                                   ' call, so no new point can move the band between
                                                   ' the two.
                                                   Dim centre As Double = (power.Axes(2).Minimum + power.Axes(2).Maximum) / 2
                                                   monitor.AxNumPowerScale.Value = 0.05
                                                   Return Tuple.Create(centre, power.Axes(2).Minimum, power.Axes(2).Maximum)
                                               End Function)
            ' At 0.05 per division the band becomes 4 × 0.05 = 0.2 tall around the same centre.
            Assert.Equal(0.2, rescaled.Item3 - rescaled.Item2, 6)
            Assert.Equal(rescaled.Item1, (rescaled.Item2 + rescaled.Item3) / 2, 6)
            ProgramFixture.OnUI(Sub() monitor.AxNumPeriod.Value = 2)
            Assert.Equal(268.0, ProgramFixture.OnUI(Function() power.Axes(1).Maximum - power.Axes(1).Minimum))
            Assert.Equal(0.0003, ProgramFixture.OnUI(Function()
                                                         ' The reset and the read happen in one UI call, so
                                                         ' the 0.0003 maximum of the empty band is seen
                                                         ' before the next point can re-centre it.
                                                         monitor.btnReset.PerformClick()
                                                         Return power.Axes(2).Maximum
                                                     End Function))
            ' The next monitored point re-centres the band, still 0.2 tall at 0.05 per division.
            ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() Math.Abs(power.Axes(2).Maximum - power.Axes(2).Minimum - 0.2) < 0.000001), 5)

            ' Cancel stops monitoring, the engine returns to idle and the panel closes, so the
            ' points plotted below are the only ones that move the axes.
            ProgramFixture.OnUI(Sub() monitor.BtnCancel.PerformClick())
            ProgramFixture.WaitFor(Function() InstServer.EngineState = enumEngineState.Idle, 5)
            Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
            ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 5)

            ' The band moves only when a point leaves it, then centres on it with 2 units/div either
            ' side; gain and group-delay graphs use their own units/div.
            ProgramFixture.OnUI(Sub()
                                    monitor.AxNumPowerScale.Value = 0.02
                                    ' At 0.02 per division a power point of -3.2 gives a band from
                                    ' -3.24 to -3.16 (±0.04). The delay point of 1.5 gives 1.4 to
                                    ' 1.6, which means the group-delay graph uses 0.05 per
                                    ' division.
                                    monitor.PlotNewData(-3.2, -4.0, 1.5, 2.0)
                                    Assert.Equal(-3.24, monitor.AxCWGraphPower1.Axes(2).Minimum, 6)
                                    Assert.Equal(-3.16, monitor.AxCWGraphPower1.Axes(2).Maximum, 6)
                                    Assert.Equal(1.4, monitor.AxCWGraphGD1.Axes(2).Minimum, 6)
                                    Assert.Equal(1.6, monitor.AxCWGraphGD1.Axes(2).Maximum, 6)
                                    ' -3.17 and 1.59 lie inside the current bands, so neither band
                                    ' moves.
                                    monitor.PlotNewData(-3.17, -4.0, 1.59, 2.0)
                                    Assert.Equal(-3.24, monitor.AxCWGraphPower1.Axes(2).Minimum, 6)
                                    Assert.Equal(1.4, monitor.AxCWGraphGD1.Axes(2).Minimum, 6)
                                    ' -3.1 is above -3.16 and 1.7 is above 1.6, so the bands
                                    ' re-centre to -3.14..-3.06 and 1.6..1.8.
                                    monitor.PlotNewData(-3.1, -4.0, 1.7, 2.0)
                                    Assert.Equal(-3.14, monitor.AxCWGraphPower1.Axes(2).Minimum, 6)
                                    Assert.Equal(1.6, monitor.AxCWGraphGD1.Axes(2).Minimum, 6)
                                End Sub)
        Finally
            ' Aborting first keeps monitoring from running on into the next test when an assert
            ' failed while it was still measuring.
            If InstServer.EngineState <> enumEngineState.Idle Then InstServer.Abort()
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
            ' The monitor switches the laser on.
            If Not laserWasOn Then ProgramFixture.OnUI(Sub() UIManager.LaserState(enumOnOff.Off))
        End Try
    End Sub
End Class
