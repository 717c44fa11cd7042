' This panel lets the user view and edit the Y axis scale of the active trace: reference level,
' units per division, reference level position and vertical snap. On load it sets the control
' limits and the front-panel navigation. SettingsLoad copies the current display values into the
' controls. Each numeric control's ValueChanged handler writes edits back to the active trace or
' graph, using the left Y axis for trace A and the right Y axis for trace B. A shared flag
' silences those handlers while FetchValuesFromODADisp refreshes the controls, such as after a
' full-range autoscale.
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class ucYScale
    Inherits ODAPanel
    ''' <summary>
    ''' While True, the three numeric ValueChanged handlers return at once. It is set only inside
    ''' FetchValuesFromODADisp, so values pushed into the controls from code are not written back to
    ''' the trace.
    ''' </summary>
    Private bSupressValueChangedEventHandlers As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' The title is set before the design-mode check so the designer shows it, while focus,
    ''' navigation and limits are applied only at run time. Any failure is reported through
    ''' SendErrorToUI.
    ''' </summary>
    Private Sub ucYScale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Y Axis Scale"

            If Me.DesignMode Then
                Return
            End If
            AxNumRefLevel.Focus()
            AddFrontPanelNavigation()
            SetNumericLimits()
        Catch
            'If an error made it this far, it can't be passed to the instrument.
            SendErrorToUI("Error During Load", EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' Range checking on the reference level is switched off, so that control accepts any value the
    ''' trace reports.
    ''' </summary>
    Private Sub SetNumericLimits()
        'New range values may give a value error, and we don't want that here.
        AxNumRefLevel.RangeChecking = False

        'Setting the UnitsPerDiv is very sensitive to the reference level.
        '   For example, with the RefLevel = 1.7986 E+300, and trying to set UnitsPerDiv causes an error.
        RemoveHandler AxNumUnitsPerDiv.ValueChanged, AddressOf AxNumUnitsPerDiv_ValueChanged
        ' The handler is detached around these assignments so that changing the limits cannot fire
        ' AxNumUnitsPerDiv_ValueChanged and write to the trace. Range checking is enabled only
        ' after the limits are in place.
        AxNumUnitsPerDiv.Minimum = 0.0001
        AxNumUnitsPerDiv.Maximum = 1.0E+20
        AxNumUnitsPerDiv.IncDecValue = 1
        AxNumUnitsPerDiv.RangeChecking = True
        AddHandler AxNumUnitsPerDiv.ValueChanged, AddressOf AxNumUnitsPerDiv_ValueChanged

        ' The position is limited to whole steps of 1 counted from 0, within 0 to 10, matching the
        ' CInt conversion in its handler.
        AxNumRefLevelPos.Minimum = 0
        AxNumRefLevelPos.Maximum = 10
        AxNumRefLevelPos.IncDecValue = 1
        AxNumRefLevelPos.DiscreteInterval = 1
        AxNumRefLevelPos.Discrete = True
        AxNumRefLevelPos.DiscreteBase = 0
        AxNumRefLevelPos.RangeChecking = True
    End Sub

    ''' <summary>
    ''' Builds ControlNavigator, keyed by control name, as a cycle: RefLevel, UnitsPerDiv,
    ''' RefLevelPos, FullRange, chkSnap, Close, then back to RefLevel. Up walks the cycle in
    ''' reverse.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        ControlNavigator = New Collection
        Dim NavigationControlMap As ODAPanel.ControlMap
        With NavigationControlMap
            .Up = btnClose
            .Down = AxNumUnitsPerDiv
            .Left = Nothing
            .Right = Nothing
        End With
        ControlNavigator.Add(NavigationControlMap, AxNumRefLevel.Name, Nothing, Nothing)

        ' The same map variable is reused for every entry, so any field not reassigned keeps its
        ' earlier value. Here Right stays Nothing from the first entry.
        With NavigationControlMap
            .Up = AxNumRefLevel
            .Down = AxNumRefLevelPos
            .Left = Nothing
        End With
        ControlNavigator.Add(NavigationControlMap, AxNumUnitsPerDiv.Name, Nothing, Nothing)

        With NavigationControlMap
            .Up = AxNumUnitsPerDiv
            .Down = btnFullRange
            .Left = Nothing
            .Right = Nothing
        End With
        ControlNavigator.Add(NavigationControlMap, AxNumRefLevelPos.Name, Nothing, Nothing)

        With NavigationControlMap
            .Up = AxNumRefLevelPos
            .Down = chkSnap
            .Left = Nothing
            .Right = Nothing
        End With
        ControlNavigator.Add(NavigationControlMap, btnFullRange.Name, Nothing, Nothing)

        ' chkSnap is placed in the cycle between btnFullRange and btnClose through DefineNeighbors
        ' rather than a direct map entry.
        DefineNeighbors(chkSnap, btnFullRange, btnClose, Nothing, Nothing)

        With NavigationControlMap
            .Up = chkSnap
            .Down = AxNumRefLevel
            .Left = Nothing
            .Right = Nothing
        End With
        ControlNavigator.Add(NavigationControlMap, btnClose.Name, Nothing, Nothing)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        MyBase.closePanel()
    End Sub

    Private Sub btnFullRange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFullRange.Click
        ViewFullRange()
    End Sub

    ''' <summary>
    ''' If the trace letter is neither A nor B, eAxis keeps its default value. Errors are logged
    ''' rather than rethrown, so a rejected value leaves the control showing the edit.
    ''' </summary>
    Private Sub AxNumRefLevel_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumRefLevel.ValueChanged
        Dim eAxis As ODAGraph.eAxisType
        Try
            If bSupressValueChangedEventHandlers Then Return
            Select Case ODADisp.ActiveTrace.TraceLetter
                Case ODACommon.eTraceLetter.A : eAxis = ODAGraph.eAxisType.LeftYAxis
                Case ODACommon.eTraceLetter.B : eAxis = ODAGraph.eAxisType.RightYAxis
            End Select
            ODADisp.ActiveTrace.ReferenceLevel = CDbl(e.value)
            ' The label width of the axis is reset after the change, because a new reference level
            ' can change the width the labels need.
            ODADisp.ActiveGraph.MyUIGraph.SetAxisLabelWidths(eAxis, 0)
        Catch ex As Exception
            InstServer.LogStatus("Error Setting Reference Level", EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub AxNumRefLevelPos_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumRefLevelPos.ValueChanged
        Try
            If bSupressValueChangedEventHandlers Then Return
            ' CInt rounds half to even, so a value of 2.5 would become 2. The Discrete setting
            ' normally keeps the value whole already.
            ODADisp.ActiveGraph.ReferenceLevelPosition = CInt(e.value)
        Catch ex As Exception
            InstServer.LogStatus("Error Setting Reference Level Position", EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub AxNumUnitsPerDiv_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumUnitsPerDiv.ValueChanged
        Dim eAxis As ODAGraph.eAxisType
        Try
            If bSupressValueChangedEventHandlers Then Return
            Select Case ODADisp.ActiveTrace.TraceLetter
                Case ODACommon.eTraceLetter.A : eAxis = ODAGraph.eAxisType.LeftYAxis
                Case ODACommon.eTraceLetter.B : eAxis = ODAGraph.eAxisType.RightYAxis
            End Select
            ODADisp.ActiveTrace.UnitsPerDivision = CDbl(e.value)
            ODADisp.ActiveGraph.MyUIGraph.SetAxisLabelWidths(eAxis, 0)
        Catch ex As Exception
            InstServer.LogStatus("Error Setting Units Per Division", EventLogEntryType.Error)
        End Try
    End Sub

#Region "Settings Handling"

    ''' <summary>
    ''' The base class is always called with True, whatever value the caller passes. Assigning Value
    ''' below does not set the suppress flag.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        'If an error made it this far, it can't be passed to the instrument.
        Try
            MyBase.SettingsLoad(True)

            If FocusOnDefaultItem Then AxNumRefLevel.Focus()

            AxNumRefLevel.Value = ODADisp.ActiveTrace.ReferenceLevel
            AxNumUnitsPerDiv.Value = ODADisp.ActiveTrace.UnitsPerDivision
            AxNumRefLevelPos.Value = ODADisp.ActiveGraph.ReferenceLevelPosition

            ' The step sizes follow the measurement type. For example, PhaseRadians steps by 0.1.
            SetKnobIncrements(ODADisp.ActiveTrace.MeasurementType)

            ' Both labels show the same units text, because the reference level and units per
            ' division share the trace's units.
            Dim strTemp As String = CStr(ODADisp.ActiveTrace.GetLabelSection(ODATrace.eLabelSection.Units))
            lblRefLevel.Text = strTemp
            lblUnitsPerDiv.Text = strTemp


            ' Any snap mode other than NoSnap shows as checked. Setting Checked here raises
            ' chkSnap_CheckedChanged, which writes FivePerDecade or NoSnap back to the display.
            If ODADisp.AxisSnapVertical = ODADisplay.eSnapMode.NoSnap Then
                chkSnap.Checked = False
            Else
                chkSnap.Checked = True
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

#End Region

    Private Sub chkSnap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSnap.CheckedChanged
        If chkSnap.Checked Then
            ODADisp.AxisSnapVertical = ODADisplay.eSnapMode.FivePerDecade
        Else
            ODADisp.AxisSnapVertical = ODADisplay.eSnapMode.NoSnap
        End If
    End Sub

    Private Sub ViewFullRange()
        ' Any trace other than A autoscales the right Y axis.
        If ODADisp.ActiveTrace.TraceLetter = ODACommon.eTraceLetter.A Then
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
        Else
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
        End If
        ' Only the reference level and units per division are refreshed. The reference level
        ' position is left as it was.
        Me.FetchValuesFromODADisp()
    End Sub
    ''' <summary>
    ''' Each type sets a fine step and a coarse multiplier of 10. For example, GroupDelay gets a
    ''' step of 0.01 and a Tag of 10. An unknown type is logged and leaves the previous increments
    ''' in place.
    ''' </summary>
    Private Sub SetKnobIncrements(ByVal MeasType As ODACommon.eMeasurementType)
        Select Case MeasType
            Case ODACommon.eMeasurementType.Magnitude : SetKnobIncrementHelper(1, 10)
            Case ODACommon.eMeasurementType.MagnitudeSquared : SetKnobIncrementHelper(10, 10)
            Case ODACommon.eMeasurementType.PhaseRadians : SetKnobIncrementHelper(0.1, 10)
            Case ODACommon.eMeasurementType.PhaseUnwrapped : SetKnobIncrementHelper(10, 10)
            Case ODACommon.eMeasurementType.PhaseDegrees : SetKnobIncrementHelper(1, 10)
            Case ODACommon.eMeasurementType.GroupDelay : SetKnobIncrementHelper(0.01, 10)
            Case Else
                InstServer.LogStatus(EventLogEntryType.Error, "Y Scale panel failed to set increment values", "Y Scale panel failed to set increment values for the reference level and units/div controls because the measurement type (" & MeasType.ToString & ") was unknown", True, True)
        End Select
    End Sub

    ''' <summary>
    ''' The coarse multiplier is kept in each control's Tag, and both numeric controls receive
    ''' identical settings.
    ''' </summary>
    Private Sub SetKnobIncrementHelper(ByVal FineIncrement As Double, ByVal CoarseMultiplier As Integer)
        AxNumRefLevel.IncDecValue = FineIncrement
        AxNumRefLevel.Tag = CoarseMultiplier
        AxNumUnitsPerDiv.IncDecValue = FineIncrement
        AxNumUnitsPerDiv.Tag = CoarseMultiplier
    End Sub

    Public Sub FetchValuesFromODADisp()
        Try
            ' The flag stops the reference level, units/div and position handlers from writing
            ' these values straight back to the trace.
            bSupressValueChangedEventHandlers = True
            AxNumRefLevel.Value = ODADisp.ActiveTrace.ReferenceLevel
            AxNumUnitsPerDiv.Value = ODADisp.ActiveTrace.UnitsPerDivision
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error updating the X Scale's field values: " & ex.Message, "FetchValuesFromODADisp:" & vbCrLf & ex.StackTrace, True, True)
        Finally
            bSupressValueChangedEventHandlers = False
        End Try
    End Sub

End Class
