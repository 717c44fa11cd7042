' Lets the user choose whether normalization uses the measurement's own wavelength range or a
' custom one, and edits the custom start, stop, trace points and increment held on the instrument
' server's normalization object. SettingsLoad fills the panel from the server in a fixed order:
' measurement summary, numeric limits, radio choice, swept trace-point list, coupled editor
' values, then keyboard navigation and visibility. Each editor's change event writes one value to
' the normalization object and then rereads every coupled value, so the controls always show what
' the server accepted or adjusted. The shared flag bCouplingInProgress makes the change handlers
' do nothing while code, rather than the user, is setting control values.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class ucNormalize
    Inherits ODAPanel

    ''' <summary>
    ''' Set True around programmatic control updates; every change handler exits at once while it is
    ''' set, so a refresh neither writes back to the server nor re-enters itself.
    ''' </summary>
    Private bCouplingInProgress As Boolean
    ''' <summary>
    ''' Recomputed by DefineAllNeighbors from the custom-range flag and the laser mode; holds
    ''' Initializing until the first call.
    ''' </summary>
    Private PanelMode As ePanelMode = ePanelMode.Initializing
    Dim InitComplete As Boolean

    ''' <summary>
    ''' UseMeasSettings applies when the custom range is off; Stepped and Swept decide which
    ''' trace-point and increment controls are shown and navigated.
    ''' </summary>
    Private Enum ePanelMode
        Initializing
        UseMeasSettings
        Stepped
        Swept
    End Enum


#Region "Panel Settings"

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            ' Raised first so that setting the radio buttons below does not fire
            ' radCustom_CheckedChanged and write the same flag back to the server.
            bCouplingInProgress = True
            MyBase.SettingsLoad()
            UpdateMeasSettings()
            If FocusOnDefaultItem Then
                SetInitialFocus(radUseMeas)
            End If
            SetNumericLimits()
            ' The radio choice always follows the server's CustomNormalizationRange, not the
            ' panel's previous state.
            If InstServer.NormState.NormalizationObj.CustomNormalizationRange Then
                radCustom.Checked = True
            Else
                radUseMeas.Checked = True
            End If
            ' LoadComboBoxes and CopyCoupledInstServerValuesToPanel each clear the flag
            ' themselves, so the suppression set above covers only the steps before them; the
            ' Finally clears it again if anything throws.
            LoadComboBoxes()
            CopyCoupledInstServerValuesToPanel()
            ' Runs last because it recomputes PanelMode from server state and swaps which group of
            ' controls is visible.
            Call AddFrontPanelNavigation()

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)

        Finally
            bCouplingInProgress = False
        End Try
    End Sub

    Private Sub SetNumericLimits()
        Try
            With InstServer.MeasState.MeasurementObj.Settings
                ' Editor limits are wide on purpose; the real range checks happen when the
                ' ValueChanging handlers assign to the normalization object and it raises
                ' ODAValidationException.
                AxNumStart.Maximum = 1.0E+10
                AxNumStart.Minimum = 0
                AxNumStop.Maximum = 1.0E+10
                AxNumStop.Minimum = 0
                AxNumTracePointsStepped.Maximum = 1.0E+10
                AxNumTracePointsStepped.Minimum = 0
                AxNumIncrementStepped.Maximum = 1.0E+10
                AxNumIncrementStepped.Minimum = 0
                AxNumIncrementSwept.Maximum = 1.0E+10
                AxNumIncrementSwept.Minimum = 0

                AxNumStart.IncDecValue = .XAxisParams.ValidXAxisStartStop.StepButton
                AxNumStop.IncDecValue = .XAxisParams.ValidXAxisStartStop.StepButton
                AxNumStart.FormatString = "###0.0000"
                AxNumStop.FormatString = "###0.0000"
                AxNumIncrementStepped.FormatString = "###0.0000"
                ' Trace points step in whole numbers from 0, so the control offers only integer
                ' counts.
                AxNumTracePointsStepped.Discrete = True
                AxNumTracePointsStepped.DiscreteBase = 0
                AxNumTracePointsStepped.DiscreteInterval = 1
            End With

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled error in Normalization Range panel: " & "sub SetNumericLimits", ex.Message, True, True)
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        DefineAllNeighbors()
    End Sub

    ''' <summary>
    ''' Shows the measurement's own range and resolution in the summary label seen while the custom
    ''' range is off.
    ''' </summary>
    Private Sub UpdateMeasSettings()
        With InstServer.MeasState.MeasurementObj.Settings

            Dim dStart As Double
            Dim dStop As Double
            Dim dIncrement As Double
            Dim iTracePoints As Integer

            dStart = .XAxisParams.XAxisStart
            dStop = .XAxisParams.XAxisStop
            If .TLSMode = ODACommon.enumLaserMode.Stepped Then
                dIncrement = .Resolution.IncrementSteppedMode
                ' Stepped mode derives points from the increment; rounding to 6 places before
                ' Floor stops a quotient like 99.9999999 from losing a point. Example: 1520 to
                ' 1570 nm at 0.5 nm gives 100, so 101 points.
                iTracePoints = CInt(Math.Floor(Math.Round((dStop - dStart) / dIncrement, 6)) + 1)
            Else
                iTracePoints = CInt(.Resolution.TracePointsSweptMode)
                ' Swept mode derives the increment from the points instead. Example: 1520 to 1570
                ' nm with 1001 points gives 50 / 1000 = 0.05 nm.
                dIncrement = (dStop - dStart) / (iTracePoints - 1)
            End If

            lblMeasSettings.Text = _
                "Measurement Range" & vbCrLf & _
                "=================" & vbCrLf & _
                "Start: " & dStart.ToString("###0.0000 nm") & vbCrLf & _
                "Stop: " & dStop.ToString("###0.0000 nm") & _
                vbCrLf & vbCrLf & _
                "Measurement Resolution" & vbCrLf & _
                "======================" & vbCrLf & _
                "Trace Points: " & iTracePoints.ToString("###0") & vbCrLf & _
                "Increment: " & dIncrement.ToString("###0.0000 nm")
        End With
    End Sub

    ''' <summary>
    ''' Decides the panel mode from the server, links each visible control into the front-panel
    ''' navigation chain, then shows or hides the matching controls through EnableCustom.
    ''' </summary>
    Private Sub DefineAllNeighbors()
        If InstServer.NormState.NormalizationObj.CustomNormalizationRange Then
            If InstServer.MeasState.MeasurementObj.Settings.TLSMode = ODACommon.enumLaserMode.Stepped Then
                PanelMode = ePanelMode.Stepped
            Else
                PanelMode = ePanelMode.Swept
            End If
        Else
            PanelMode = ePanelMode.UseMeasSettings
        End If
        Select Case PanelMode
            Case ePanelMode.UseMeasSettings
                ' Each chain runs radUseMeas, radCustom, the mode's editors, lnkBeginNorm,
                ' btnClose and back to radUseMeas, with btnClose and btnDefaults also paired with
                ' each other.
                Call DefineNeighbors(radUseMeas, btnClose, radCustom, Nothing, Nothing)
                Call DefineNeighbors(radCustom, radUseMeas, lnkBeginNorm, Nothing, Nothing)
                Call DefineNeighbors(lnkBeginNorm, radCustom, btnClose, Nothing, Nothing)
                Call DefineNeighbors(btnClose, lnkBeginNorm, radUseMeas, btnDefaults, btnDefaults)
                Call DefineNeighbors(btnDefaults, lnkBeginNorm, radUseMeas, btnClose, btnClose)

                ' The summary label joins navigation only in this mode, the only one where its
                ' group is visible.
                Call DefineNeighbors(lblMeasSettings, radCustom, lnkBeginNorm, Nothing, Nothing)

                ' Even with the custom range off, the laser mode picks which stepped or swept
                ' controls sit in the hidden custom group, so they are correct once it is shown.
                If InstServer.MeasState.MeasurementObj.Settings.TLSMode = ODACommon.enumLaserMode.Stepped Then
                    Call EnableCustom(False, True)
                Else
                    Call EnableCustom(False, False)
                End If
            Case ePanelMode.Stepped
                Call DefineNeighbors(radUseMeas, btnClose, radCustom, Nothing, Nothing)
                Call DefineNeighbors(radCustom, radUseMeas, AxNumStart, Nothing, Nothing)
                Call DefineNeighbors(AxNumStart, radCustom, AxNumStop, Nothing, Nothing)
                Call DefineNeighbors(AxNumStop, AxNumStart, AxNumTracePointsStepped, Nothing, Nothing)
                Call DefineNeighbors(AxNumTracePointsStepped, AxNumStop, AxNumIncrementStepped, Nothing, Nothing)
                Call DefineNeighbors(AxNumIncrementStepped, AxNumTracePointsStepped, lnkBeginNorm, Nothing, Nothing)
                Call DefineNeighbors(lnkBeginNorm, AxNumIncrementStepped, btnClose, Nothing, Nothing)
                Call DefineNeighbors(btnClose, lnkBeginNorm, radUseMeas, btnDefaults, btnDefaults)
                Call DefineNeighbors(btnDefaults, lnkBeginNorm, radUseMeas, btnClose, btnClose)
                Call EnableCustom(True, True)
            Case ePanelMode.Swept
                Call DefineNeighbors(radUseMeas, btnClose, radCustom, Nothing, Nothing)
                Call DefineNeighbors(radCustom, radUseMeas, AxNumStart, Nothing, Nothing)
                Call DefineNeighbors(AxNumStart, radCustom, AxNumStop, Nothing, Nothing)
                Call DefineNeighbors(AxNumStop, AxNumStart, cmbTracePointsSwept, Nothing, Nothing)
                Call DefineNeighbors(cmbTracePointsSwept, AxNumStop, lnkBeginNorm, Nothing, Nothing)
                ' In swept mode the increment is derived and never enabled, so the chain goes from
                ' cmbTracePointsSwept straight to lnkBeginNorm.
                Call DefineNeighbors(AxNumIncrementSwept, cmbTracePointsSwept, lnkBeginNorm, Nothing, Nothing)
                Call DefineNeighbors(lnkBeginNorm, cmbTracePointsSwept, btnClose, Nothing, Nothing)
                Call DefineNeighbors(btnClose, lnkBeginNorm, radUseMeas, btnDefaults, btnDefaults)
                Call DefineNeighbors(btnDefaults, lnkBeginNorm, radUseMeas, btnClose, btnClose)
                Call EnableCustom(True, False)
        End Select
    End Sub

    ''' <summary>
    ''' bEnabled swaps between the editable custom group and the read-only measurement summary;
    ''' bIsStepped picks the stepped editors or the swept combo with its derived increment.
    ''' </summary>
    Private Sub EnableCustom(ByVal bEnabled As Boolean, ByVal bIsStepped As Boolean)
        AxNumStart.Enabled = bEnabled
        AxNumStop.Enabled = bEnabled
        cmbTracePointsSwept.Enabled = bEnabled
        ' Always disabled: the swept increment is computed from start, stop and point count in
        ' CopyCoupledInstServerValuesToPanel.
        AxNumIncrementSwept.Enabled = False
        AxNumTracePointsStepped.Enabled = bEnabled
        AxNumIncrementStepped.Enabled = bEnabled

        grpNormRange.Visible = bEnabled
        grpMeasSettings.Visible = Not bEnabled

        AxNumTracePointsStepped.Visible = bIsStepped
        AxNumIncrementStepped.Visible = bIsStepped
        cmbTracePointsSwept.Visible = Not bIsStepped
        AxNumIncrementSwept.Visible = Not bIsStepped
    End Sub

    ''' <summary>
    ''' Resets only the custom normalization settings on the server, then reloads the whole panel so
    ''' every editor, the radio choice and the navigation reflect them.
    ''' </summary>
    Private Sub RestoreDefaults()
        With InstServer.NormState.NormalizationObj
            .RestoreDefaultsCustomNormSettingsOnly()
        End With
        Call SettingsLoad()
    End Sub


#End Region

#Region "COMBO BOXES"
    ''' <summary>
    ''' Lists each eTracePointsSweptMode value, shown as its integer, and selects the one equal to
    ''' the server's current setting, falling back to index 0 if none matches.
    ''' </summary>
    Private Sub LoadComboBoxes()
        Try
            Dim I As Integer, IDefIndex As Integer, IDefValue As Integer
            Dim aryValues() As Integer

            Dim ddlPair As ODAPanel.ComboBoxPair

            Try
                Dim ar As New ArrayList
                ' Get sweep modes
                IDefValue = CInt(InstServer.NormState.NormalizationObj.TracePointsSweptMode)
                IDefIndex = 0
                ' The cast to Integer() relies on the enum's underlying type being Integer; a
                ' failure is reported by the inner Catch.
                aryValues = CType(System.Enum.GetValues(GetType(ODAResolution.eTracePointsSweptMode)), Integer())
                For I = 0 To UBound(aryValues)

                    'Create a new pair object and set its value and its
                    '  display to the enumerated value
                    ddlPair = New ODAPanel.ComboBoxPair()
                    ddlPair.DisplayMember = CStr(aryValues(I))
                    ddlPair.ValueMember = aryValues(I)

                    'Add the pair to the array list
                    ar.Add(ddlPair)

                    'Also check to see if this is the default value
                    If IDefValue = aryValues(I) Then
                        IDefIndex = I
                    End If
                Next I

                With cmbTracePointsSwept
                    ' Binding a new DataSource can raise SelectedIndexChanged, so the handler is
                    ' muted during binding.
                    bCouplingInProgress = True
                    .DataSource = ar
                    .DisplayMember = "DisplayMember"
                    .ValueMember = "ValueMember"
                    ' Cleared before SelectedIndex is set, so if the index changes the handler
                    ' runs, writes that same value to the server and refreshes the coupled
                    ' editors.
                    bCouplingInProgress = False
                    .SelectedIndex = IDefIndex
                    Console.WriteLine("Loading Combo Box Values - SelectedIndex=" & IDefIndex)
                End With

            Catch ex As Exception
                SendErrorToUI("Error loading List Box Values: " & ex.Message, EventLogEntryType.Error, True)
            End Try
        Finally
            bCouplingInProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' Makes the whole link text one link whose data is the normalization viewer panel;
    ''' lnkBeginNorm_LinkClicked reads that destination back.
    ''' </summary>
    Private Sub InitializeLinkLabels()
        Dim NewPanel As DisplayUI.PanelName

        NewPanel = DisplayUI.PanelName.utilNormViewer
        lnkBeginNorm.Links.Add(0, lnkBeginNorm.Text.Length, NewPanel)
    End Sub
#End Region

#Region " Copy coupled values to the panel "

    ''' <summary>
    ''' Refreshes every editor from the server's normalization object, including the two derived
    ''' values, with the change handlers muted; it clears the flag at the end even when a caller had
    ''' set it.
    ''' </summary>
    Private Sub CopyCoupledInstServerValuesToPanel()
        bCouplingInProgress = True
        With InstServer.NormState.NormalizationObj
            AxNumStart.Value = .XStart
            AxNumStop.Value = .XStop
            AxNumIncrementStepped.Value = .IncrementSteppedMode
            ' Swept increment derived from the point count. Example: 1520 to 1570 nm with 501
            ' points gives 50 / 500 = 0.1 nm.
            AxNumIncrementSwept.Value = (.XStop - .XStart) / (.TracePointsSweptMode - 1)
            ' Same rounding and floor as UpdateMeasSettings. Example: 50 nm span at 0.25 nm gives
            ' 200, so 201 points.
            AxNumTracePointsStepped.Value = Math.Floor(Math.Round((.XStop - .XStart) / .IncrementSteppedMode, 6)) + 1
        End With
        bCouplingInProgress = False
    End Sub

#End Region

#Region "Control Events "
    Private Sub ucNormalize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Set before the DesignMode check, so the title is also applied in the designer.
            Me.Title = "Norm Range"
            If Me.DesignMode Then Exit Sub
            bCouplingInProgress = True
            ' Stepped and swept controls share positions because EnableCustom shows only one set
            ' at a time.
            AxNumTracePointsStepped.Location = cmbTracePointsSwept.Location
            AxNumIncrementSwept.Location = AxNumIncrementStepped.Location

            Call InitializeLinkLabels()

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub

    Private Sub radCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radCustom.CheckedChanged
        If bCouplingInProgress Then
            Exit Sub
        End If
        ' Writes the choice to the server first; DefineAllNeighbors then reads it back to choose
        ' the mode and swap the visible groups.
        InstServer.NormState.NormalizationObj.CustomNormalizationRange = radCustom.Checked
        Call DefineAllNeighbors()
    End Sub

    Private Sub cmbTracePointsSwept_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTracePointsSwept.SelectedIndexChanged
        Try
            If bCouplingInProgress Then Exit Sub
            ' SelectedValue is the integer ValueMember, cast back to the enum; the refresh then
            ' recomputes the swept increment for the new point count.
            InstServer.NormState.NormalizationObj.TracePointsSweptMode = CType(cmbTracePointsSwept.SelectedValue, ODAResolution.eTracePointsSweptMode)
            CopyCoupledInstServerValuesToPanel()
        Catch ex As Exception
            SendErrorToUI("Error changing swept mode stepped count: " & ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

    Private Sub lnkBeginNorm_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBeginNorm.LinkClicked
        ' Clearing the current panel first means the destination is assigned after a different
        ' value, even when it equals the panel already current.
        UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
        UIManager.CurrentPanel = GetDestinationPanelFromLinkLabel(lnkBeginNorm)
    End Sub

#Region "AxNumEdit Control Events"

    ''' <summary>
    ''' Writes the attempted value; a validation failure is logged and the server keeps its old
    ''' value. Either way the panel is refreshed and newValue returns the server's value, so the
    ''' control shows what was accepted or adjusted.
    ''' </summary>
    Private Sub AxNumStart_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStart.ValueChanging
        If bCouplingInProgress Then Exit Sub
        Try
            InstServer.NormState.NormalizationObj.XStart = CDbl(e.attemptedValue)
        Catch exODA As ODAValidationException
            With CType(exODA, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change normalization start wavelength: " & ex.Message, ex.StackTrace, True, True)
        End Try
        ' Refreshing here updates the stepped point count and swept increment, which both depend
        ' on start.
        CopyCoupledInstServerValuesToPanel()
        e.newValue = InstServer.NormState.NormalizationObj.XStart    'Send value back to specify adjusted value.
    End Sub

    Private Sub AxNumStop_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStop.ValueChanging
        If bCouplingInProgress Then Exit Sub
        Try
            InstServer.NormState.NormalizationObj.XStop = CDbl(e.attemptedValue)
        Catch exODA As ODAValidationException
            With CType(exODA, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change normalization stop wavelength: " & ex.Message, ex.StackTrace, True, True)
        End Try
        ' Same pattern as the start handler: refresh dependents, then return the server's stop
        ' value.
        CopyCoupledInstServerValuesToPanel()
        e.newValue = InstServer.NormState.NormalizationObj.XStop   'Send value back to specify adjusted value.
    End Sub

    ''' <summary>
    ''' Trace points are not stored directly; they are turned into a stepped increment over the
    ''' current range.
    ''' </summary>
    Private Sub AxNumTracePointsStepped_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumTracePointsStepped.ValueChanging
        If bCouplingInProgress Then Exit Sub
        Try
            Dim iStepCount As Integer

            ' Counts below 3, including 1 and 0, are raised to 3, which also keeps the divisor
            ' below at least 2. Example: 1520 to 1570 nm with 51 points gives 1.0 nm; asking for 2
            ' gives 25 nm.
            If e.attemptedValue < 3 Then
                iStepCount = 3
            Else
                iStepCount = CInt(e.attemptedValue)
            End If
            InstServer.NormState.NormalizationObj.IncrementSteppedMode = (InstServer.NormState.NormalizationObj.XStop - InstServer.NormState.NormalizationObj.XStart) / (iStepCount - 1)

        Catch exODA As ODAValidationException
            With CType(exODA, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change normalization Trace Points for stepped mode measurements: " & ex.Message, ex.StackTrace, True, True)
        End Try
        CopyCoupledInstServerValuesToPanel()
        ' The count sent back is recomputed from the server's increment, which may have been
        ' adjusted, and is not floored as in CopyCoupledInstServerValuesToPanel.
        e.newValue = 1 + (InstServer.NormState.NormalizationObj.XStop - InstServer.NormState.NormalizationObj.XStart) / InstServer.NormState.NormalizationObj.IncrementSteppedMode ' Send modified value back to adjust it in the controll.
    End Sub

    ''' <summary>
    ''' The increment is written directly; the refresh afterwards recomputes the stepped point count
    ''' from it.
    ''' </summary>
    Private Sub AxNumIncrementStepped_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumIncrementStepped.ValueChanging
        If bCouplingInProgress Then Exit Sub
        Try
            InstServer.NormState.NormalizationObj.IncrementSteppedMode = CDbl(e.attemptedValue)
        Catch exODA As ODAValidationException
            With CType(exODA, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change normalization wavelength increment for stepped measurements: " & ex.Message, ex.StackTrace, True, True)
        End Try
        CopyCoupledInstServerValuesToPanel()
        e.newValue = InstServer.NormState.NormalizationObj.IncrementSteppedMode
    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub
    ''' <summary>
    ''' Only the custom normalization settings are reset, through RestoreDefaults.
    ''' </summary>
    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        RestoreDefaults()
    End Sub

End Class
