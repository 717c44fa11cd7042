' Serves as a quick-setup wizard step where the user picks a wavelength range and two track-bar
' levels, one for resolution and one for sensitivity. Each edit is pushed into
' UIManager.QuickSetupSettings, which derives trace points, modulation frequency, IF bandwidth and
' samples per wavelength; the labels show those values and an estimated measurement time. The
' start and stop editors are kept in step through that shared settings object, with
' bCouplingInProgress stopping them from re-entering each other. Save & Exit and the normalization
' button both run CommitQuickSetupChanges, which copies the settings into the instrument server's
' measurement settings.
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Partial Public Class ucWizQuality
    Inherits ODAPanel

    ''' <summary>
    ''' Set while one wavelength handler writes to the other editor, so the other editor's
    ''' ValueChanging returns at once instead of writing back in a loop.
    ''' </summary>
    Private bCouplingInProgress As Boolean
    
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent() 'Required by the Windows Form Designer
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try
            Me.Title = "Quick Setup - Measurement Parameters"
            ' The title is set first, so the designer still shows it, while the neighbor setup
            ' below runs only at run time.
            If MyBase.DesignMode Then Return

            Me.DefineAllNeighbors()
            Exit Try
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error Loading " & Me.lblTitle.Text & " Panel", ex.Message, True, True)
        End Try
    End Sub
    
    ''' <summary>
    ''' Stop is raised to the valid maximum before start drops to the minimum, so at no point does
    ''' start exceed stop. Both values are then written to QuickSetupSettings as well, and any
    ''' track-bar change fires ValueChanged, which refreshes the labels.
    ''' </summary>
    Public Sub RestoreDefaults()
        Me.AxNumStop.Value = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMax
        Me.AxNumStart.Value = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop.LimitMin
        UIManager.QuickSetupSettings.StartWL = AxNumStart.Value
        UIManager.QuickSetupSettings.StopWL = AxNumStop.Value
        Me.tbarRes.Value = 2
        Me.tbarSens.Value = 2
    End Sub

    ''' <summary>
    ''' Hides the main toolbar and menu bar for the full-screen wizard; CleanUp restores them
    ''' through CleanUpAfterFullScreenPanel.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad()

            Dim m As formMain
            m = MainForm
            m.ToolBar1.Visible = False
            m.HideMenuBar()
            m = Nothing

            Dim dispMode As InstrumentObjects.ODACommon.eDispersionMode
            dispMode = UIManager.QuickSetupSettings.DispersionMode
            ' Any dispersion mode other than these three leaves the label text as it was.
            Select Case dispMode
                Case InstrumentObjects.ODACommon.eDispersionMode.Swept
                    Me.lblMeasType.Text = "GD/CD Swept"
                Case InstrumentObjects.ODACommon.eDispersionMode.Stepped
                    Me.lblMeasType.Text = "GD/CD Stepped"
                Case InstrumentObjects.ODACommon.eDispersionMode.SteppedPolarization
                    Me.lblMeasType.Text = "GD/CD + DGD/PDL Stepped"
            End Select

            Me.UpdateGUILabels()

            If (FocusOnDefaultItem) Then
                Me.AxNumStart.Focus()
            End If

            Exit Try
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' The input controls chain AxNumStart, AxNumStop, tbarRes, tbarSens, btnNorm and wrap back to
    ''' AxNumStart. For every button the first two neighbors are tbarSens and AxNumStart, and the
    ''' last two link the four buttons in a ring: Previous, Norm, SaveExit, DiscardExit and back to
    ''' Previous.
    ''' </summary>
    Private Sub DefineAllNeighbors()
        'navigation defined for buttons
        'Add additional controls to this subroutine as needed to specify the navigation of other controls on the page.
        Me.DefineNeighbors(Me.AxNumStart, Me.btnNorm, Me.AxNumStop, Nothing, Nothing)
        Me.DefineNeighbors(Me.AxNumStop, Me.AxNumStart, Me.tbarRes, Nothing, Nothing)
        Me.DefineNeighbors(Me.tbarRes, Me.AxNumStop, Me.tbarSens, Nothing, Nothing)
        Me.DefineNeighbors(Me.tbarSens, Me.tbarRes, Me.btnNorm, Nothing, Nothing)

        'buttons
        Me.DefineNeighbors(Me.btnPrevious, Me.tbarSens, Me.AxNumStart, Me.btnDiscardExit, Me.btnNorm)
        Me.DefineNeighbors(Me.btnNorm, Me.tbarSens, Me.AxNumStart, Me.btnPrevious, Me.btnSaveExit)
        Me.DefineNeighbors(Me.btnSaveExit, Me.tbarSens, Me.AxNumStart, Me.btnNorm, Me.btnDiscardExit)
        Me.DefineNeighbors(Me.btnDiscardExit, Me.tbarSens, Me.AxNumStart, Me.btnSaveExit, Me.btnPrevious)
    End Sub

    Public Overrides Sub CleanUp()
        Try
            MyBase.CleanUp()
            MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            ' A failure here is reported through SendErrorToUI rather than InstServer.LogStatus.
            SendErrorToUI(Me.lblTitle.Text & " - Error Closing Full Screen Panel", Diagnostics.EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub

    Private Sub btnDiscardExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDiscardExit.Click
        closePanel()
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Goes back to the measurement-type step without committing anything to the instrument
        ' server.
        UIManager.CurrentPanel = DisplayUI.PanelName.setupWizMeasType
    End Sub

    ''' <summary>
    ''' The attempted value goes into QuickSetupSettings, and the value read back becomes the
    ''' accepted one, so the settings object can adjust it. The stop editor is then resynced in case
    ''' StopWL changed with it. Setting AxNumStop raises its own ValueChanging, which the flag turns
    ''' away.
    ''' </summary>
    Private Sub AxNumStart_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStart.ValueChanging
        If bCouplingInProgress Then
            Return
        End If
        Try
            bCouplingInProgress = True
            UIManager.QuickSetupSettings.StartWL = e.attemptedValue
            e.newValue = UIManager.QuickSetupSettings.StartWL
            Me.AxNumStop.Value = UIManager.QuickSetupSettings.StopWL
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error in Quick Setup: " & ex.Message, ex.StackTrace, True, True)
        Finally
            ' Cleared in Finally so that one failed edit does not leave both editors permanently
            ' ignoring changes.
            bCouplingInProgress = False
        End Try
        ' Runs even when the coupling failed and was logged, so the labels reflect whatever
        ' QuickSetupSettings now holds.
        UpdateGUILabels()
    End Sub

    ''' <summary>
    ''' Mirror of the start handler: the stop value is accepted as QuickSetupSettings keeps it, and
    ''' the start editor is resynced.
    ''' </summary>
    Private Sub AxNumStop_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStop.ValueChanging
        If bCouplingInProgress Then
            Return
        End If
        Try
            bCouplingInProgress = True
            UIManager.QuickSetupSettings.StopWL = e.attemptedValue
            e.newValue = UIManager.QuickSetupSettings.StopWL
            Me.AxNumStart.Value = UIManager.QuickSetupSettings.StartWL
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error in Quick Setup: " & ex.Message, ex.StackTrace, True, True)
        Finally
            bCouplingInProgress = False
        End Try
        UpdateGUILabels()
    End Sub

    ''' <summary>
    ''' Both track bars only refresh the labels; UpdateGUILabels pushes their positions into
    ''' QuickSetupSettings.
    ''' </summary>
    Private Sub tbarRes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarRes.ValueChanged
        UpdateGUILabels()
    End Sub

    Private Sub tbarSens_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarSens.ValueChanged
        UpdateGUILabels()
    End Sub

    ''' <summary>
    ''' Pushes both track bars into QuickSetupSettings, which derives the sweep and sensitivity
    ''' values from them for the current mode, and shows those values and the time they give.
    ''' Nothing happens before QuickSetupSettings exists (it is created at initialization).
    ''' </summary>
    Private Sub UpdateGUILabels()
        If UIManager Is Nothing OrElse UIManager.QuickSetupSettings Is Nothing Then Exit Sub
        Try
            With UIManager.QuickSetupSettings
                .ResolutionTrackIndex(tbarRes.Value)
                .SensitivityTrackIndex(tbarSens.Value)

                ' N trace points span N - 1 intervals (as CommitQuickSetupChanges writes it).
                ' ModFreq is in MHz (the commit writes it times 1,000,000), so 2000 is 2 GHz.
                Dim dIncrement As Double = 0
                ' Example: start 1520, stop 1570 and 501 points give 50 / 500 = 0.1000 nm. One
                ' point or fewer leaves the increment at 0.
                If .TracePoints > 1 Then dIncrement = (.StopWL - .StartWL) / (.TracePoints - 1)
                lblResDetail.Text = "Trace Points: " & .TracePoints.ToString() & vbCrLf & _
                                    "Increment: " & dIncrement.ToString("0.0000") & " nm" & vbCrLf & _
                                    "RFMod Freq: " & (.ModFreq / 1000.0).ToString("0.###") & "GHz"
                ' CInt rounds the bandwidth to a whole number of hertz for display and for the
                ' time estimate.
                lblSensDetail.Text = "IF Bandwidth: " & CInt(.IFBW).ToString() & " Hz" & vbCrLf & _
                                     "Samples/Wavelength: " & .SamplesPerWL.ToString()

                ' Example: Stepped mode, 100 points, 4 samples and 100 Hz give (4 / 100 + 0.1) ×
                ' 100 = 14 s, shown as 00:00:14.
                lblTime.Text = EstimateMeasurementTime(.DispersionMode, .TracePoints, .SamplesPerWL, CInt(.IFBW)).ToString()
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error in Quick Setup: " & ex.Message, ex.StackTrace, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' A rough estimate of one measurement: every trace point is sampled SamplesPerWL times, each
    ''' sample taking one period of the IF bandwidth. Stepped modes add the laser's settling at
    ''' each step, and the polarization mode measures each step at four polarization states.
    ''' </summary>
    Private Function EstimateMeasurementTime(ByVal eMode As InstrumentObjects.ODACommon.eDispersionMode, ByVal iTracePoints As Integer, _
                                             ByVal iSamplesPerWL As Integer, ByVal iIFBWHz As Integer) As TimeSpan
        Const STEP_SETTLE_SECONDS As Double = 0.1
        ' A zero or negative bandwidth returns zero instead of dividing by zero.
        If iIFBWHz <= 0 Then Return TimeSpan.Zero
        Dim dPointSeconds As Double = iSamplesPerWL / CDbl(iIFBWHz)
        Select Case eMode
            Case InstrumentObjects.ODACommon.eDispersionMode.Stepped
                dPointSeconds += STEP_SETTLE_SECONDS
            Case InstrumentObjects.ODACommon.eDispersionMode.SteppedPolarization
                ' Example: 100 points, 4 samples and 100 Hz give 4 × 0.04 + 0.1 = 0.26 s per
                ' point, which is 26 s. Swept mode adds no settling time.
                dPointSeconds = 4 * dPointSeconds + STEP_SETTLE_SECONDS
        End Select
        ' Math.Round on a Double rounds halves to even, so the result is whole seconds.
        Return TimeSpan.FromSeconds(Math.Round(iTracePoints * dPointSeconds))
    End Function

    ''' <summary>
    ''' Copies QuickSetupSettings into the measurement settings. Port and dispersion modes are
    ''' written before the axis range, and the axis range before resolution and sensitivity.
    ''' Validation errors on start, stop and increment are swallowed so that the remaining settings
    ''' are still written.
    ''' </summary>
    Private Sub CommitQuickSetupChanges()
        Try
            ' Quick Setup writes its own range, so any custom normalization range is switched off,
            ' and a warning is logged.
            If InstServer.NormState.NormalizationObj.CustomNormalizationRange Then
                InstServer.NormState.NormalizationObj.CustomNormalizationRange = False
                InstServer.LogStatus(EventLogEntryType.Warning, "Custom normalization settings have been disabled by Quick Setup.", "Using the Quick Setup feature turns off custom normalization settings if they have been enabled in the Normalization Range panel.", True, False)
            End If

            ' Selects single triggering on the main form before the settings change.
            MainForm.UcTrigger1.radSingle.Checked = True
            With UIManager.QuickSetupSettings
                InstServer.MeasState.MeasurementObj.Settings.PortMode = .PortMode
                InstServer.MeasState.MeasurementObj.Settings.DispersionMode = .DispersionMode

                Try
                    InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart = .StartWL
                Catch ex As ODAValidationException
                    'do nothing for now. InstServer will log an error message and truncate consistantly
                    'Each front end UI will decide how to display the validation error.
                    'If user sets this to 1400.0000000000001 we won't do anything different from what is done for the instrument server
                End Try

                Try
                    InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop = .StopWL
                Catch ex As ODAValidationException
                    'do nothing for now. InstServer will log an error message and truncate consistantly
                End Try

                Dim dispMode As InstrumentObjects.ODACommon.eDispersionMode
                dispMode = .DispersionMode
                If dispMode = InstrumentObjects.ODACommon.eDispersionMode.Swept Then
                    ' In swept mode the trace-point count is written as an enum value of the
                    ' resolution settings; the per-step fields below are left alone.
                    InstServer.MeasState.MeasurementObj.Settings.Resolution.TracePointsSweptMode = CType(.TracePoints, InstrumentObjects.ODAResolution.eTracePointsSweptMode)
                Else
                    Try
                        InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode = (.StopWL - .StartWL) / (.TracePoints - 1)
                    Catch ex As ODAValidationException
                        'do nothing for now. InstServer will log an error message and truncate consistantly
                    End Try
                    InstServer.MeasState.MeasurementObj.Settings.Sensitivity.SamplesPerWavelengthStep = .SamplesPerWL
                    InstServer.MeasState.MeasurementObj.Settings.Sensitivity.DynamicDriftReduction = False
                    ' Automatic modulation frequency is turned off before the explicit frequency
                    ' is written below.
                    InstServer.MeasState.MeasurementObj.Settings.Resolution.AutoRFModulationFrequency = False
                End If
                InstServer.MeasState.MeasurementObj.Settings.Resolution.RFModulationFrequency = .ModFreq * 1000000.0
                InstServer.MeasState.MeasurementObj.Settings.Sensitivity.IFBandwidth = .IFBW
            End With
        Catch ex As Exception
            ' Any other exception ends the commit where it happened, and settings written before
            ' that point stay written.
            InstServer.LogStatus(EventLogEntryType.Error, "Quick Setup Error: " & ex.Message, ex.StackTrace, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' CommitQuickSetupChanges catches its own errors, so normalization validation and closing
    ''' happen even after a logged failure.
    ''' </summary>
    Private Sub btnSaveExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveExit.Click
        CommitQuickSetupChanges()
        InstServer.NormalizationValidator.Validate()
        Me.closePanel()
    End Sub

    ''' <summary>
    ''' Commits first so the normalization viewer sees the new settings. The wizard panel is not
    ''' closed here.
    ''' </summary>
    Private Sub btnNorm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNorm.Click
        Me.CommitQuickSetupChanges()
        Try
            UIManager.CurrentPanel = DisplayUI.PanelName.utilNormViewer
            ' Dual-input, dual-output setups open the viewer at port entry 2, and all other setups
            ' at entry 0.
            If UIManager.QuickSetupSettings.DutConfiguration = QuickSetupSettings.eDUTConfig.DualInput_DualOutput Then
                MainForm.UcNormalizationViewer1.cmbPort.SelectedIndex = 2
            Else
                MainForm.UcNormalizationViewer1.cmbPort.SelectedIndex = 0
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Quick Setup encountered an error opening the Norm Viewer", ex.Message, True, True)
        End Try
    End Sub
End Class
