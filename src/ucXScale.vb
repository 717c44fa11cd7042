''' <summary>
''' Lets the user edit the active graph's X-axis range through four linked numeric fields (start,
''' stop, center and span) and applies each user edit to the display's active graph. A user edit
''' raises ValueChanged, which runs a coupling routine that recomputes the other fields from the
''' changed one and then writes start and stop to the active graph. The shared flag
''' bCouplingInProgress stays set while code writes the fields, so those writes do not start another
''' round of coupling. ValueChanging handlers keep start at least MIN_SPAN below stop and span at
''' least MIN_SPAN. Buttons autoscale, copy center and span to graphs 0 to 3, reset to the axis
''' limits, or close the panel, and a checkbox toggles horizontal snapping.
''' </summary>
Public Class ucXScale
    Inherits ODAPanel

    ''' <summary>
    ''' Lower limit of the resolution's stepped-mode increment, read at load; it is zero until then,
    ''' so the clamps allow any ordering before load.
    ''' </summary>
    Dim MIN_SPAN As Double
    ''' <summary>
    ''' Each ValueChanged handler returns at once while this is set; every routine that sets it
    ''' clears it in a Finally block.
    ''' </summary>
    Dim bCouplingInProgress As Boolean
    Private Sub ucXScale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Title = "X Axis Scale"
        Try
            AddFrontPanelNavigation()
            ' Read before SettingsLoad, because SettingsLoad writes start and stop through the
            ' clamping handlers.
            MIN_SPAN = InstServer.MeasState.MeasurementObj.Settings.Resolution.ValidIncrementSteppedMode.LimitMin
            SettingsLoad()
            SetNumericLimits()
        Catch ex As Exception
            SendErrorToUI("Error during panel's load event", EventLogEntryType.Error, True)
        End Try
    End Sub
    Private Sub SetNumericLimits()
        ' Built-in range checking is off, so clamping comes only from the ValueChanging handlers
        ' below.
        AxNumStart.RangeChecking = False : axNumStop.RangeChecking = False
        axNumCenter.RangeChecking = False : axNumSpan.RangeChecking = False

        With InstServer.MeasState.MeasurementObj.Settings.XAxisParams
            AxNumStart.IncDecValue = .ValidXAxisStartStop.StepButton
            axNumStop.IncDecValue = .ValidXAxisStartStop.StepButton
            axNumSpan.IncDecValue = .ValidXAxisStartStop.StepButton
            axNumCenter.IncDecValue = .ValidXAxisStartStop.StepButton
            AxNumStart.Tag = .ValidXAxisStartStop.StepRPG
            axNumStop.Tag = .ValidXAxisStartStop.StepRPG
            axNumSpan.Tag = .ValidXAxisStartStop.StepRPG
            axNumCenter.Tag = .ValidXAxisStartStop.StepRPG
            AxNumStart.FormatString = "###0.0000"
            axNumStop.FormatString = "###0.0000"
            axNumSpan.FormatString = "###0.0000"
            axNumCenter.FormatString = "###0.0000"
        End With
    End Sub
    Private Sub AddFrontPanelNavigation()
        ' Neighbors form a ring: Start, Stop, Center, Span, FullWidth, SyncAll, Snap, Close and
        ' back to Start. No other control names btnDefaults, and its last two neighbors are
        ' btnClose.
        DefineNeighbors(AxNumStart, btnClose, axNumStop, Nothing, Nothing)
        DefineNeighbors(axNumStop, AxNumStart, axNumCenter, Nothing, Nothing)
        DefineNeighbors(axNumCenter, axNumStop, axNumSpan, Nothing, Nothing)
        DefineNeighbors(axNumSpan, axNumCenter, btnFullWidth, Nothing, Nothing)
        DefineNeighbors(btnFullWidth, axNumSpan, btnSyncAll, Nothing, Nothing)
        DefineNeighbors(btnSyncAll, btnFullWidth, chkSnap, Nothing, Nothing)
        DefineNeighbors(chkSnap, btnSyncAll, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, chkSnap, AxNumStart, Nothing, Nothing)
        DefineNeighbors(btnDefaults, chkSnap, AxNumStart, btnClose, btnClose)
    End Sub

    '*******************************************************************
    ' Coupling Functions & numEdit.ValueChanged/.ValueChanging Handlers
    Private Sub CouplingXStart(ByVal newValue As Double)
        Try
            bCouplingInProgress = True
            ' newValue is unused; start already holds the edited value. Example: start 1500, stop
            ' 1600 gives span 100 and center 1550.
            axNumSpan.Value = axNumStop.Value - AxNumStart.Value
            axNumCenter.Value = (axNumStop.Value - AxNumStart.Value) / 2 + _
                                AxNumStart.Value
            UpdateInstServerRange()
        Catch ex As Exception
            SendErrorToUI("Error in Coupling Equation for X Start", EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub
    Private Sub CouplingXStop(ByVal newValue As Double)
        Try
            bCouplingInProgress = True
            ' Same equations as for a start edit, because either end changing alters both span and
            ' center.
            axNumSpan.Value = axNumStop.Value - AxNumStart.Value
            axNumCenter.Value = (axNumStop.Value - AxNumStart.Value) / 2 + _
                                AxNumStart.Value
            UpdateInstServerRange()
        Catch ex As Exception
            SendErrorToUI("Error in Coupling Equation for X Stop", EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub
    Private Sub CouplingXCenter(ByVal newValue As Double)
        Try
            bCouplingInProgress = True

            ' A center edit keeps the current span. Example: 1500 to 1600 with new center 1700
            ' gives span 100, start 1650 and stop 1750. WriteStartStop then writes stop first,
            ' because writing start first would clamp it to 1600 − MIN_SPAN.
            Dim newSpan As Double = axNumStop.Value - AxNumStart.Value
            Dim newStart As Double = CDbl(newValue) - newSpan / 2
            Dim newStop As Double = CDbl(newValue) + newSpan / 2

            WriteStartStop(newStart, newStop)
            ' Center itself already holds newValue, so only span is refreshed.
            axNumSpan.Value = newStop - newStart
            UpdateInstServerRange()
        Catch ex As Exception
            SendErrorToUI("Error in Coupling Equation for X Center", EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub
    ''' <summary>
    ''' ValueChanging clamps each field against the other's current value, so a range that moves
    ''' down is written Start first and one that moves up Stop first.
    ''' </summary>
    Private Sub WriteStartStop(ByVal newStart As Double, ByVal newStop As Double)
        ' Example moving 1500–1600 down to 1400–1500: start becomes 1400 while stop is still 1600,
        ' then stop becomes 1500. In the opposite order, stop would be clamped to 1500 + MIN_SPAN.
        If newStart < AxNumStart.Value Then
            AxNumStart.Value = newStart
            axNumStop.Value = newStop
        Else
            axNumStop.Value = newStop
            AxNumStart.Value = newStart
        End If
    End Sub
    Private Sub CouplingXSpan(ByVal newValue As Double)
        Try
            bCouplingInProgress = True
            Dim newStart, newStop As Double
            ' A span edit keeps center fixed. Example: center 1550 and span 40 give 1530 to 1570.
            ' newValue has already passed the span clamp, so it is at least MIN_SPAN.
            newStart = CDbl(axNumCenter.Value) - newValue / 2
            newStop = CDbl(axNumCenter.Value) + newValue / 2

            AxNumStart.Value = newStart
            axNumStop.Value = newStop
            ' Recomputed from the new ends; it matches the old center up to rounding.
            axNumCenter.Value = (newStop - newStart) / 2 + newStart
            UpdateInstServerRange()
        Catch ex As Exception
            SendErrorToUI("Error in Coupling Equation for X Span", EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub
    Private Sub AxNumStart_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) _
        Handles AxNumStart.ValueChanging
        ' Example: with stop at 1600, a typed 1605 becomes 1600 − MIN_SPAN.
        If e.newValue > (axNumStop.Value - MIN_SPAN) Then
            e.newValue = axNumStop.Value - MIN_SPAN
        End If
    End Sub
    Private Sub axNumStop_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) _
        Handles axNumStop.ValueChanging
        ' Mirror of the start clamp. Example: with start at 1500, a typed 1490 becomes 1500 +
        ' MIN_SPAN.
        If e.newValue < (AxNumStart.Value + MIN_SPAN) Then
            e.newValue = AxNumStart.Value + MIN_SPAN
        End If
    End Sub
    Private Sub axNumSpan_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) _
        Handles axNumSpan.ValueChanging
        ' Spans smaller than MIN_SPAN, zero and negative ones included, are replaced with MIN_SPAN.
        If e.newValue < MIN_SPAN Then
            e.newValue = MIN_SPAN
        End If
    End Sub
    Private Sub AxNumStart_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) _
        Handles AxNumStart.ValueChanged
        ' Code writes to the fields during coupling and loading also raise ValueChanged. Without
        ' this return, each coupling write would trigger another coupling.
        If bCouplingInProgress Then Exit Sub
        CouplingXStart(e.value)
    End Sub
    Private Sub AxNumStop_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) _
        Handles axNumStop.ValueChanged
        If bCouplingInProgress Then Exit Sub
        CouplingXStop(e.value)
    End Sub
    Private Sub AxNumCenter_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) _
        Handles axNumCenter.ValueChanged
        If bCouplingInProgress Then Exit Sub
        CouplingXCenter(e.value)
    End Sub
    Private Sub AxNumSpan_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) _
        Handles axNumSpan.ValueChanged
        If bCouplingInProgress Then Exit Sub
        CouplingXSpan(e.value)
    End Sub

    '*******************************************************************
    Private Sub btnFullWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnFullWidth.Click
        Try
            ' On failure the error is logged, and the fields are still refreshed below from
            ' whatever range the graph holds.
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.XAxis)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Scale X to Entire Measurement Range Failed: " & _
                                 ex.Message, _
                                 "Error occured during Autoscale. " & vbNewLine & _
                                 ex.StackTrace, True, True)

        End Try
        FetchValuesFromODADisp()
    End Sub
    Public Sub FetchValuesFromODADisp()
        Try
            ' The flag stops these four writes from coupling or writing back to the graph. Center
            ' and span are derived here instead.
            bCouplingInProgress = True

            Dim newStart, newCenter, newStop, newSpan As Double
            newStart = ODADisp.ActiveGraph.XStart
            newStop = ODADisp.ActiveGraph.XStop
            newSpan = newStop - newStart
            ' Example: start 1500 and stop 1600 give span 100 and center 1550.
            newCenter = newStart + newSpan / 2

            AxNumStart.Value = newStart
            axNumStop.Value = newStop
            axNumCenter.Value = newCenter
            axNumSpan.Value = newSpan

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error updating the X Scale's field values: " & _
                                 ex.Message, _
                                 "FetchValuesFromODADisp:" & vbNewLine & _
                                 ex.StackTrace, True, True)
        Finally
            bCouplingInProgress = False
        End Try
    End Sub

    Private Sub btnSyncAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSyncAll.Click
        ' Uses the panel's fields, not the active graph, and applies them to graph indices 0
        ' through 3.
        Dim CenterNm As Double = CDbl(axNumCenter.Value)
        Dim TotalSpanNm As Double = CDbl(axNumSpan.Value)
        Dim i As Integer

        For i = 0 To 3
            ODADisp.Graph(i).SetXCenter(CenterNm, TotalSpanNm)
        Next
    End Sub

    Private Sub chkSnap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkSnap.CheckedChanged
        If chkSnap.Checked Then
            ' SettingsLoad checks the box for any mode other than NoSnap. When that changes the
            ' box's state, this handler runs and sets ExtraFine.
            ODADisp.AxisSnapHorizontal = ODADisplay.eSnapMode.ExtraFine
        Else
            ODADisp.AxisSnapHorizontal = ODADisplay.eSnapMode.NoSnap
        End If
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnClose.Click
        MyBase.closePanel()
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnDefaults.Click
        With InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop
            ' The flag is clear here, so each write runs coupling and applies the range to the
            ' active graph. Start is written first and is clamped against the current stop.
            AxNumStart.Value = .LimitMin
            axNumStop.Value = .LimitMax
        End With
        ' Turns snapping off through CheckedChanged if the box was checked.
        chkSnap.Checked = False
    End Sub

    '**************************************************************************
    Private Sub UpdateInstServerRange()
        Try
            ' Start is set before stop. Any exception from these graph calls is reported with its
            ' message rather than raised.
            ODADisp.ActiveGraph.XStart = AxNumStart.Value
            ODADisp.ActiveGraph.XStop = axNumStop.Value
            ODADisp.ActiveGraph.MyUIGraph.SetAxisLabelWidths(ODAGraph.eAxisType.XAxis, 0)
        Catch ex As Exception
            SendErrorToUI("Invalid X-Axis Range: " & ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub
    Public Overrides Sub SettingsSave()
        Try
        Catch ex As Exception
            Throw New System.ApplicationException(("X Scale Panel failed to save values to the instrument server."))
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            ' The base load runs first. It is always passed True, whatever FocusOnDefaultItem is.
            MyBase.SettingsLoad(True)
            ' Set so that writing the loaded range does not trigger coupling for each field.
            bCouplingInProgress = True

            ' WriteStartStop is needed because the fields still hold the previous range, and a
            ' move upward must write stop first to avoid the clamp.
            WriteStartStop(ODADisp.ActiveGraph.XStart, ODADisp.ActiveGraph.XStop)
            If ODADisp.AxisSnapHorizontal = ODADisplay.eSnapMode.NoSnap Then
                chkSnap.Checked = False
            Else
                chkSnap.Checked = True
            End If

            If FocusOnDefaultItem Then AxNumStart.Focus()
        Catch ex As Exception
            SendErrorToUI("X Scale Panel failed to load values from the instrument server: " & ex.Message, _
                          EventLogEntryType.Error, True)
        Finally
            bCouplingInProgress = False
        End Try
        Try
            ' Runs after the flag is cleared, so center and span are recomputed from the loaded
            ' ends and the range is written back to the active graph. A failure here is logged
            ' separately from the load.
            CouplingXStart(AxNumStart.Value)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

End Class
