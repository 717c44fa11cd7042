' Provides a settings panel for fiber length: the user either gives a length per port or has the
' length measured using an index of refraction. SettingsLoad copies the measurement settings and
' results from the instrument server into the controls while bCouplingInProgress is set. The edit
' handlers and the mode combo write changes back through UpdateLengthMode or directly, then
' refresh the info area and the length-dependent traces. AddFrontPanelNavigation shows the
' controls for the selected mode and rebuilds the front-panel neighbor links among them.
' RestoreDefaults writes default values into the settings and then reloads them into the controls.
Option Strict On
Option Explicit ON

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Partial Public Class ucLength

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' True only while SettingsLoad assigns control values, so the ValueChanged and Defaults
    ''' handlers ignore those programmatic changes instead of writing them back to the settings.
    ''' </summary>
    Dim bCouplingInProgress As Boolean

    Private Sub Panel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Title = "Length"

        ' Only the title is set in the designer; layout and navigation changes run only at run
        ' time.
        If Me.DesignMode Then
            Exit Sub
        End If

        Try
            Me.cmbLengthMode.DropDownStyle = ComboBoxStyle.DropDownList

            ' The measured and specified number controls share the same screen positions, and each
            ' mode shows only one of the two sets.
            Me.AxNumMeasured1.Location = Me.AxNumSpecified1.Location
            Me.AxNumMeasured2.Location = Me.AxNumSpecified2.Location

            AddFrontPanelNavigation()

        Catch

        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        ' Index 0 means specify mode, and any other index, including -1 when nothing is selected,
        ' takes the measure branch. Each branch links only the controls it leaves visible.
        If Me.cmbLengthMode.SelectedIndex = 0 Then
            DefineNeighbors(cmbLengthMode, btnClose, AxNumSpecified1, Nothing, Nothing)

            DefineNeighbors(AxNumSpecified1, cmbLengthMode, AxNumSpecified2, Nothing, Nothing)
            DefineNeighbors(AxNumSpecified2, AxNumSpecified1, btnClose, Nothing, Nothing)

            DefineNeighbors(btnClose, AxNumSpecified2, cmbLengthMode, btnDefaults, btnDefaults)
            DefineNeighbors(btnDefaults, AxNumSpecified2, cmbLengthMode, btnClose, btnClose)

            Me.lblCalcNote.Visible = False
            Me.AxNumMeasured1.Visible = False
            Me.AxNumMeasured2.Visible = False
            Me.AxNumIndexRefraction.Visible = False
            Me.lblIndexRefraction.Visible = False
            ' The always-measure check box stays hidden in both branches, even though the measure
            ' branch still gives it neighbors.
            Me.chkAlwaysMeasureLength.Visible = False
            Me.btnBeginLength.Visible = False

            Me.lblSpecifyNote.Visible = True
            Me.AxNumSpecified1.Visible = True
            Me.AxNumSpecified2.Visible = True

        Else
            DefineNeighbors(cmbLengthMode, btnClose, AxNumIndexRefraction, Nothing, Nothing)

            DefineNeighbors(AxNumMeasured1, cmbLengthMode, AxNumIndexRefraction, Nothing, Nothing)
            DefineNeighbors(AxNumMeasured2, cmbLengthMode, AxNumIndexRefraction, Nothing, Nothing)

            DefineNeighbors(AxNumIndexRefraction, cmbLengthMode, btnBeginLength, Nothing, Nothing)
            DefineNeighbors(btnBeginLength, AxNumIndexRefraction, btnClose, Nothing, Nothing)
            DefineNeighbors(chkAlwaysMeasureLength, btnBeginLength, btnClose, Nothing, Nothing)

            DefineNeighbors(btnClose, btnBeginLength, cmbLengthMode, btnDefaults, btnDefaults)
            DefineNeighbors(btnDefaults, btnBeginLength, cmbLengthMode, btnClose, btnClose)

            Me.lblCalcNote.Visible = True
            Me.AxNumMeasured1.Visible = True
            Me.AxNumMeasured2.Visible = True
            Me.AxNumIndexRefraction.Visible = True
            Me.lblIndexRefraction.Visible = True
            Me.chkAlwaysMeasureLength.Visible = False
            Me.btnBeginLength.Visible = True

            Me.lblSpecifyNote.Visible = False
            Me.AxNumSpecified1.Visible = False
            Me.AxNumSpecified2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the mode and all three numeric values through UpdateLengthMode, which catches and
    ''' reports its own errors.
    ''' </summary>
    Public Overrides Sub SettingsSave()
        Try
            UpdateLengthMode()
        Catch ex As Exception
            Throw New ApplicationException(Me.lblTitle.Text + " Panel failed to save values to the instrument server.")
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)

        Try
            ' Set before any control value is assigned and cleared in Finally, so an exception
            ' cannot leave the edit handlers disabled.
            bCouplingInProgress = True

            MyBase.SettingsLoad()

            If FocusOnDefaultItem Then
                Me.SetInitialFocus(Me.cmbLengthMode)
            End If

            ' Limits and display formats are applied before the values are assigned below.
            SetNumericLimits()

            With modStartUp.InstServer.MeasState.MeasurementObj.Settings
                ' Setting SelectedIndex to a new value raises cmbLengthMode_SelectedIndexChanged,
                ' which this flag does not guard, so the layout follows the loaded mode. Any mode
                ' other than these two leaves the combo unchanged.
                Select Case CInt(.Length.LengthMode)
                Case Is = CInt(ODALength.eLengthMode.eSpecify)
                    Me.cmbLengthMode.SelectedIndex = 0
                Case Is = CInt(ODALength.eLengthMode.eMeasure_Length)
                    Me.cmbLengthMode.SelectedIndex = 1
                End Select
                Me.AxNumSpecified1.Value = .Length.SpecifiedLengthPort1
                Me.AxNumSpecified2.Value = .Length.SpecifiedLengthPort2
                Me.AxNumIndexRefraction.Value = .Length.IndexOfRefraction
            End With

            With modStartUp.InstServer.MeasState.MeasurementObj.Results
                ' Rounded to three decimals to match the "#0.000" format, so 12.34567 becomes
                ' 12.346.
                Me.AxNumMeasured1.Value = Math.Round(.Port1.FiberLengthResults, 3)
                Me.AxNumMeasured2.Value = Math.Round(.Port2.FiberLengthResults, 3)
            End With

        Catch ex As Exception
            ' Errors are logged rather than rethrown, so a failed load can leave some controls
            ' showing earlier values.
            modStartUp.InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text + " Panel failed to load values from the instrument server.", ex.Message, True, True)

        Finally
            bCouplingInProgress = False
        End Try
        End Sub

    ''' <summary>
    ''' Maps the combo index to a mode, where an index other than 0 or 1 leaves the mode unchanged.
    ''' It then writes all three numeric values whatever the mode, and refreshes dependent displays.
    ''' Errors go to SendErrorToUI and are not thrown.
    ''' </summary>
    Private Sub UpdateLengthMode()
        Try
            With modStartUp.InstServer.MeasState.MeasurementObj.Settings
                Select Case Me.cmbLengthMode.SelectedIndex
                Case 0
                    .Length.LengthMode = ODALength.eLengthMode.eSpecify
                Case 1
                    .Length.LengthMode = ODALength.eLengthMode.eMeasure_Length
                End Select

                .Length.IndexOfRefraction = CDbl(AxNumIndexRefraction.Value)
                .Length.SpecifiedLengthPort1 = CDbl(AxNumSpecified1.Value)
                .Length.SpecifiedLengthPort2 = CDbl(AxNumSpecified2.Value)
            End With

            UpdateLengthDependencies()
        Catch ex As Exception
            SendErrorToUI("ucLength: " + ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub


    Private Sub AxNumSpecified1_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumSpecified1.ValueChanged
        ' Skips changes caused by SettingsLoad assigning the value.
        If bCouplingInProgress Then Exit Sub

        UpdateLengthMode()
    End Sub

    Private Sub AxNumSpecified2_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumSpecified2.ValueChanged
        If bCouplingInProgress Then Exit Sub

        UpdateLengthMode()
    End Sub

    Private Sub AxNumIndexRefraction_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumIndexRefraction.ValueChanged
        If bCouplingInProgress Then Exit Sub

        UpdateLengthMode()
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        ' Ignores the click while a load is in progress.
        If bCouplingInProgress Then Exit Sub

        RestoreDefaults()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.closePanel()
    End Sub

    ''' <summary>
    ''' Resets the mode to specify and both lengths and the index to their default values, working
    ''' directly on the settings rather than the controls.
    ''' </summary>
    Private Sub RestoreDefaults()
        ' restore length settings for zeroing out
        With modStartUp.InstServer.MeasState.MeasurementObj.Settings
            .Length.LengthMode = ODALength.eLengthMode.eSpecify
            .Length.IndexOfRefraction = .Length.ValidIndexOfRefraction.DefaultValue
            .Length.SpecifiedLengthPort1 = .Length.ValidSpecifiedLength.DefaultValue
            .Length.SpecifiedLengthPort2 = .Length.ValidSpecifiedLength.DefaultValue
        End With

        ' Reloads the controls without moving focus. If the combo index changes to 0, its handler
        ' also rebuilds the navigation.
        SettingsLoad(False)
        ' Called here because SettingsLoad does not refresh dependents, and the combo handler runs
        ' only when the index actually changes.
        UpdateLengthDependencies()
    End Sub

    Private Sub SetNumericLimits()

        With modStartUp.InstServer.MeasState.MeasurementObj.Settings
            ' Both port length controls use the same specified-length range and step.
            SetLimitsNumEdit(Me.AxNumIndexRefraction, _
                .Length.ValidIndexOfRefraction.LimitMin, _
                .Length.ValidIndexOfRefraction.LimitMax, _
                .Length.ValidIndexOfRefraction.StepButton)

            SetLimitsNumEdit(Me.AxNumSpecified1, _
                .Length.ValidSpecifiedLength.LimitMin, _
                .Length.ValidSpecifiedLength.LimitMax, _
                .Length.ValidSpecifiedLength.StepButton)

            SetLimitsNumEdit(Me.AxNumSpecified2, _
                .Length.ValidSpecifiedLength.LimitMin, _
                .Length.ValidSpecifiedLength.LimitMax, _
                .Length.ValidSpecifiedLength.StepButton)

            ' The index shows four decimals, for example 1.4682. The lengths show three decimals
            ' with at least one integer digit, so 0.5 appears as 0.500.
            Me.AxNumIndexRefraction.FormatString = "0.0000"

            Me.AxNumMeasured1.FormatString = "#0.000"
            Me.AxNumMeasured2.FormatString = "#0.000"
            Me.AxNumSpecified1.FormatString = "#0.000"
            Me.AxNumSpecified2.FormatString = "#0.000"
        End With
    End Sub

    ''' <summary>
    ''' Refreshes the main form's info area and then the traces that depend on length; it runs after
    ''' every edit to the length settings.
    ''' </summary>
    Private Sub UpdateLengthDependencies()
        modStartUp.MainForm.InfoAreaUpdate()

        modStartUp.ODADisp.UpdateLengthDependentTraces()

    End Sub

    ''' <summary>
    ''' Not guarded by bCouplingInProgress, so it also runs when SettingsLoad or RestoreDefaults
    ''' changes the index. It writes only the mode and leaves the numeric values alone.
    ''' </summary>
    Private Sub cmbLengthMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLengthMode.SelectedIndexChanged
        Try
            Select Case Me.cmbLengthMode.SelectedIndex
            Case Is = 0
                modStartUp.InstServer.MeasState.MeasurementObj.Settings.Length.LengthMode = ODALength.eLengthMode.eSpecify
            Case Is = 1
                modStartUp.InstServer.MeasState.MeasurementObj.Settings.Length.LengthMode = ODALength.eLengthMode.eMeasure_Length
            End Select

            AddFrontPanelNavigation()
            UpdateLengthDependencies()
        Catch ex As Exception
            ' The error is written to the console as well as sent to the UI.
            Console.WriteLine(ex.Message)
            Console.WriteLine(ex.StackTrace)
            SendErrorToUI("ucLength: " + ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub btnBeginLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBeginLength.Click
        ' Asks the instrument server for a port length acquisition. The measured controls take
        ' results only when SettingsLoad next runs.
        modStartUp.InstServer.Trigger(ODACommon.enumAcquisitionMode.eMeasurePortLength)
    End Sub

End Class
