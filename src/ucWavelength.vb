' Lets the user set the measurement start and stop wavelengths, keeping two numeric edits in step
' with the instrument server's X-axis settings. SettingsLoad computes the minimum start-to-stop
' span and then SetNumericLimits, so the edit limits depend on that order. A user edit in either
' box is sent to the server, and both boxes are then refreshed from what the server kept. The
' bCouplingInProgress flag is shared by every path that writes the boxes from code, so those
' writes are not sent back to the server as if the user had made them.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class ucWavelength
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel


    ''' <summary>
    ''' While True, both ValueChanging handlers return at once, so values written into the edits
    ''' from code are not sent back to the server.
    ''' </summary>
    Private bCouplingInProgress As Boolean
    ''' <summary>
    ''' Smallest allowed gap between start and stop, set to twice the stepped-mode resolution
    ''' increment in SettingsLoad; it stays zero until SettingsLoad runs.
    ''' </summary>
    Private _MinWLRange As Double
    Private bChangeInProgress As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ucWavelength_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Measurement Range"
            ' At design time only the title is set, and the navigation wiring is left for runtime.
            If DesignMode Then
                Exit Sub
            End If

            AddFrontPanelNavigation()
        Catch ex As Exception
            Me.SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the server's start and stop into the edits, then narrows the limits so the two can't
    ''' come closer than _MinWLRange. For example, with valid limits 1250–1650 and _MinWLRange 1,
    ''' start is limited to 1250–1649 and stop to 1251–1650.
    ''' </summary>
    Private Sub SetNumericLimits()
        Try
            bChangeInProgress = True
            bCouplingInProgress = True
            AxNumStart.RangeChecking = False
            AxNumStop.RangeChecking = False
            'Disable range checking so that you can change both values (start and stop)
            'regardless of whether the current panel values meet the measurement specification
            AxNumStop.Value = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop
            AxNumStart.Value = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart

            Dim validXLimits As clsValidateParams = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop
            SetLimitsNumEdit(AxNumStart, validXLimits.LimitMin, validXLimits.LimitMax - _MinWLRange, validXLimits.StepButton)
            ' Tag holds the StepRPG increment, kept apart from the StepButton increment passed to
            ' SetLimitsNumEdit.
            AxNumStart.Tag = validXLimits.StepRPG
            AxNumStart.FormatString = "###0.0000"
            SetLimitsNumEdit(AxNumStop, validXLimits.LimitMin + _MinWLRange, validXLimits.LimitMax, validXLimits.StepButton)
            AxNumStop.Tag = validXLimits.StepRPG
            AxNumStop.FormatString = "###0.0000"
            validXLimits = Nothing

            AxNumStart.RangeChecking = False
            AxNumStop.RangeChecking = False
        Catch ex As Exception
            SendErrorToUI("Error Setting Valid Ranges: " & ex.Message, EventLogEntryType.Error, True)
        Finally
            ' Clearing both flags in Finally means that, even if reading the server fails, later
            ' user edits still reach the server.
            bChangeInProgress = False
            bCouplingInProgress = False
        End Try
    End Sub


    Private Sub AddFrontPanelNavigation()
        'define the neighbors of the NumEdit control 
        'and define a control to move to if user has entered all there is to enter.

        DefineNeighbors(AxNumStart, btnClose, AxNumStop, Nothing, Nothing)
        DefineNeighbors(AxNumStop, AxNumStart, btnCopyFromGraph, Nothing, Nothing)
        DefineNeighbors(btnCopyFromGraph, AxNumStop, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, btnCopyFromGraph, AxNumStart, btnDefaults, btnDefaults)
        DefineNeighbors(btnDefaults, btnCopyFromGraph, AxNumStart, btnClose, btnClose)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        MyBase.closePanel()
    End Sub

    ''' <summary>
    ''' The coupling flag is clear here, so each write raises ValueChanging and is validated by the
    ''' server as a user edit would be, start first, then stop.
    ''' </summary>
    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click

        Dim validParams As clsValidateParams = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop
        AxNumStart.Value = validParams.LimitMin
        AxNumStop.Value = validParams.LimitMax
        validParams = Nothing
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad(True)
            With InstServer.MeasState.MeasurementObj.Settings
                ' For example, an increment of 0.5 gives a minimum span of 1.0.
                _MinWLRange = 2 * InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode

            End With
            SetNumericLimits()
            ' Two tabs forward and two back give zero net movement from the focus set on
            ' AxNumStart.
            If FocusOnDefaultItem Then
                MyBase.SetInitialFocus(AxNumStart)
                Me.ProcessTabKey(True)
                Me.ProcessTabKey(True)
                Me.ProcessTabKey(False)
                Me.ProcessTabKey(False)
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the active graph's visible X range into the edits, clamping each end to the valid
    ''' limits and noting which end was clamped.
    ''' </summary>
    Private Sub btnCopyFromGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyFromGraph.Click
        Dim xStart As Double
        Dim xStop As Double
        Dim strWarning As String
        Try
            xStart = ODADisp.ActiveGraph.XStart
            xStop = ODADisp.ActiveGraph.XStop
            With InstServer.MeasState.MeasurementObj.Settings.XAxisParams
                If (xStart < .ValidXAxisStartStop.LimitMin) Then
                    strWarning &= "Start was too low "
                    xStart = .ValidXAxisStartStop.LimitMin
                End If


                If (xStop > .ValidXAxisStartStop.LimitMax) Then
                    strWarning &= "Stop was too high "
                    xStop = .ValidXAxisStartStop.LimitMax
                End If

                ' If the new start lies above the server's current stop, stop is written first, so
                ' the server never holds a start above its stop. For example, with a server range
                ' of 1300–1400 and a graph showing 1500–1600, stop becomes 1600 before start
                ' becomes 1500.
                If (xStart > .XAxisStop) Then
                    AxNumStop.Value = xStop
                    AxNumStart.Value = xStart
                Else
                    AxNumStart.Value = xStart
                    AxNumStop.Value = xStop
                End If
            End With

            ' strWarning starts as Nothing, which VB's = treats as equal to "", so nothing is
            ' logged unless an end was clamped. The throw only routes the message to the warning
            ' log below.
            If Not strWarning = "" Then Throw New ApplicationException(strWarning)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Warning, "Viewable Range was outside the supported measurement range: " & ex.Message, "The measurement range was adjusted to the nearest valid range", True, False)
        Finally
            bCouplingInProgress = False
        End Try
        ' Runs after the coupling flag is cleared, so the limits and displayed values are re-read
        ' from the server whatever happened above.
        SetNumericLimits()

    End Sub

    ''' <summary>
    ''' Sends the attempted start to the server, where a validation error is logged instead of
    ''' raised. Both edits are then reloaded, since a start change can move stop too. newValue is
    ''' replaced with the server's start, so the box shows what the server kept and not what was
    ''' typed.
    ''' </summary>
    Private Sub AxNumStart_ValueChanging(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStart.ValueChanging
        If bCouplingInProgress Then Return
        Try
            'sets the new wavelength value in the instrument server
            InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart = CDbl(e.attemptedValue)
        Catch ex As ODAValidationException
            With CType(ex, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change measurement start wavelength: " & ex.Message, ex.StackTrace, True, True)
        End Try

        CopyCoupledInstServerValuesToPanel()
        e.newValue = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart
    End Sub

    ''' <summary>
    ''' Mirrors the start handler for the stop value.
    ''' </summary>
    Private Sub AxNumStop_ValueChanging(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumStop.ValueChanging
        If bCouplingInProgress Then Return
        Try
            'sets the new wavelength value in the instrument server
            InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop = CDbl(e.attemptedValue)
        Catch ex As ODAValidationException
            With CType(ex, ODAValidationException)
                InstServer.LogStatus(.ErrorType, .Summary, .Details, .Attention, .WindowsEventLog)
            End With
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change measurement stop wavelength: " & ex.Message, ex.StackTrace, True, True)
        End Try

        CopyCoupledInstServerValuesToPanel()
        e.newValue = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop
    End Sub

    ''' <summary>
    ''' Reloads both edits from the server with the coupling flag raised, so these writes don't
    ''' re-enter the ValueChanging handlers.
    ''' </summary>
    Private Sub CopyCoupledInstServerValuesToPanel()
        bCouplingInProgress = True
        Dim xAxisRanges As ODAXAxis = InstServer.MeasState.MeasurementObj.Settings.XAxisParams
        AxNumStart.Value = xAxisRanges.XAxisStart
        AxNumStop.Value = xAxisRanges.XAxisStop
        xAxisRanges = Nothing
        bCouplingInProgress = False
    End Sub

    ''' <summary>
    ''' Runs after a value is committed in either edit, so the normalization check always sees the
    ''' new range.
    ''' </summary>
    Private Sub AxNumStartOrStop_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumStart.ValueChanged, AxNumStop.ValueChanged
        InstServer.NormalizationValidator.Validate()
    End Sub
End Class
