' Sensitivity and resolution settings panel that mirrors the shared measurement settings held by
' InstServer and writes the user's edits back into them. On load, stepped-mode controls are
' stacked over their swept-mode partners. SettingsLoad then fills the combo boxes, sets visibility
' and tab neighbors for the current laser mode, applies numeric limits and copies derived values
' into the controls. Change handlers write each edit straight into the settings, and the two
' stepped-mode ValueChanging handlers recompute the coupled increment and trace-point count
' through CouplingResult. One flag, bCouplingInProgress, is raised around programmatic updates so
' the handlers skip writing back values the panel itself is setting.
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Public Class ucSensRes
    Inherits ODAPanel


    'Local to the UserControl one copy per UserControl "Panel".
    'modularized to the UserControl itself

    'Declarations
    Private bCouplingInProgress As Boolean
    ''' <summary>
    ''' Disallow Functions using this from updating the instrument state while previously calculating new settings from configuring this panel's Limits from the instrument
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PreventInstServerChanges()
        ' Only raises the flag and never lowers it; handlers stay silent until a later call to
        ' SettingsLoad, LoadComboBoxes, SetNumericLimits or CopyCoupledInstServerValuesToPanel
        ' clears it on exit.
        Me.bCouplingInProgress = True
    End Sub

#Region "Initialization"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ucSensRes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title is set before the DesignMode check so it still appears in the designer, where
        ' the instrument server is not touched.
        Me.Title = "Sens / Res"
        If Me.DesignMode Then Return
        Me.bCouplingInProgress = True
        ' The first three assignments place each stepped-mode control exactly over its swept-mode
        ' partner, so DefineAllNeighbors can switch between each pair by toggling Visible alone.
        Try
            'Reparent/Place panels appropriately during development, components are often moved around
            Me.AxNumTracePointsSteppedMode.Location = Me.cmbTracePointsSweptMode.Location
            Me.axNumIncrementSteppedMode.Location = Me.axNumIncrementSweptMode.Location
            Me.AxNumSamplesPerPointSteppedMode.Location = Me.axNumSamplesPerPointSweptModeAlwaysOne.Location

            'Pass 1: Local Neighbors are defined
            AddFrontPanelNavigation()
            InitializeLinkLabels()
        Catch exp As Exception
            ' Any failure is reported to the UI and the load ends quietly; the flag stays raised
            ' until SettingsLoad or another method clears it.
            SendErrorToUI(exp.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        DefineAllNeighbors()
    End Sub

    ''' <summary>
    ''' Builds each combo box's items from every value of an enum, and selects the entry matching
    ''' the current setting. The nested Try reports a load failure to the UI, and the Finally always
    ''' leaves bCouplingInProgress False, including for callers that had raised it.
    ''' </summary>
    Private Sub LoadComboBoxes()
        'Load Combo box(es) with appropriate values and Set current values
        Try
            'IFBW
            Dim arrayListCombo As ArrayList
            Dim tempComboBoxItem As ComboBoxPair
            Dim tempComboBoxSelectedIndex As Integer
            Dim InstrumentObjectsCurrent As Integer
            Dim tempArray() As Integer
            Dim i As Integer

            Try
                arrayListCombo = New ArrayList
                ' Read once before the loop and compared as an integer against each enum value.
                InstrumentObjectsCurrent = InstServer.MeasState.MeasurementObj.Settings.Sensitivity.IFBandwidth
                tempComboBoxSelectedIndex = 0
                ' Enum.GetValues returns the members in ascending numeric order, so the list index
                ' i follows that order and not the declaration order.
                tempArray = CType([Enum].GetValues(GetType(InstrumentObjects.ODASensitivity.eIFBandwidth)), Integer())

                For i = 0 To UBound(tempArray)
                    tempComboBoxItem = New ComboBoxPair
                    ' The text shown is the numeric value itself; a member with value 1000
                    ' displays as "1000", not as its enum name.
                    tempComboBoxItem.DisplayMember = CType(tempArray(i), String)
                    tempComboBoxItem.ValueMember = tempArray(i)
                    arrayListCombo.Add(tempComboBoxItem)

                    ' If the current setting matches no member, the index stays 0 and the first
                    ' entry is selected.
                    If InstrumentObjectsCurrent = tempArray(i) Then tempComboBoxSelectedIndex = i
                Next
                With Me.cmbIFBandwidth
                    ' The flag is raised while DataSource is bound, because binding can move the
                    ' selection and raise SelectedIndexChanged with a value that is not yet the
                    ' current one.
                    Me.bCouplingInProgress = True
                    .DataSource = arrayListCombo
                    .DisplayMember = "DisplayMember"
                    .ValueMember = "ValueMember"
                    Me.bCouplingInProgress = False
                    ' The flag is already cleared here, so SelectedIndexChanged runs and writes
                    ' the selected value, which equals the current setting, back to InstServer.
                    .SelectedIndex = tempComboBoxSelectedIndex
                End With

                'Trace Points
                arrayListCombo = New ArrayList
                InstrumentObjectsCurrent = InstServer.MeasState.MeasurementObj.Settings.Resolution.TracePointsSweptMode
                tempComboBoxSelectedIndex = 0
                tempArray = CType([Enum].GetValues(GetType(InstrumentObjects.ODAResolution.eTracePointsSweptMode)), Integer())

                For i = 0 To UBound(tempArray)
                    tempComboBoxItem = New ComboBoxPair
                    tempComboBoxItem.DisplayMember = CType(tempArray(i), String)
                    tempComboBoxItem.ValueMember = tempArray(i)
                    arrayListCombo.Add(tempComboBoxItem)

                    If InstrumentObjectsCurrent = tempArray(i) Then tempComboBoxSelectedIndex = i
                Next
                With Me.cmbTracePointsSweptMode
                    Me.bCouplingInProgress = True
                    .DataSource = arrayListCombo
                    .DisplayMember = "DisplayMember"
                    .ValueMember = "ValueMember"
                    Me.bCouplingInProgress = False
                    .SelectedIndex = tempComboBoxSelectedIndex

                    Console.WriteLine("Loading Combo Box Values - SelectedIndex=" & tempComboBoxSelectedIndex)
                End With

            Catch exp As Exception
                SendErrorToUI("Error loading List Box Values: " & exp.Message, EventLogEntryType.Error, True)
            End Try
        Finally
            ' Runs even when the Try succeeded, so the guard is always off when this method
            ' returns.
            Me.bCouplingInProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes every control from the instrument settings. The order matters: combos and
    ''' neighbors first, then check states and focus, then limits, and finally coupled values, so
    ''' values reach controls whose ranges are already set.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        'Pass 2: UI Neighbors defined Send current InstServer settings to UI via events Set current values displayed in UI controls
        'Te-enable Subject to tab configuration being made by TLSMode
        Try
            Me.bCouplingInProgress = True
            Dim ODASettings As InstrumentObjects.ODASettings

            ' Always passes True to the base class, whatever FocusOnDefaultItem holds.
            MyBase.SettingsLoad(True)

            ODASettings = InstServer.MeasState.MeasurementObj.Settings

            ' LoadComboBoxes clears bCouplingInProgress on return, so the steps after it run with
            ' the change handlers active.
            LoadComboBoxes()
            DefineAllNeighbors()

            'Whenever Resolution TLSMode combo box changes (DefineNeighbors) The tab index assignments get messed up 
            ' So reset the tab orders to match it
            Me.ProcessTabKey(True)
            ' Moves focus forward through four controls and then back through four, walking focus
            ' along the neighbor order just defined.
            Me.ProcessTabKey(True)
            Me.ProcessTabKey(True)
            Me.ProcessTabKey(True)
            Me.ProcessTabKey(False)
            Me.ProcessTabKey(False)
            Me.ProcessTabKey(False)
            Me.ProcessTabKey(False)

            ' Only stepped mode shows the stored auto-modulation and drift-reduction states; in
            ' any other mode both boxes are cleared.
            If ODASettings.TLSMode = InstrumentObjects.ODACommon.enumLaserMode.SteppedWavelength Then
                Me.chkAutoMod.Checked = ODASettings.Resolution.AutoRFModulationFrequency
                Me.chkDDR.Checked = ODASettings.Sensitivity.DynamicDriftReduction
            Else 'no way to manually change them in swept mode
                Me.chkAutoMod.Checked = False
                Me.chkDDR.Checked = False
            End If

            'Set focus to first control on panel
            If ODASettings.TLSMode = InstrumentObjects.ODACommon.enumLaserMode.ContinuousSweep Then
                ' Focus goes to whichever trace-points control is visible in the current mode.
                If FocusOnDefaultItem Then Me.cmbTracePointsSweptMode.Focus()
            Else
                If FocusOnDefaultItem Then Me.AxNumTracePointsSteppedMode.Focus()
            End If

            ' The settings hold the frequency 1,000,000 times larger than the panel shows;
            ' 2,500,000 in the settings displays as 2.5.
            Me.axNumRFModFreq.Value = ODASettings.Resolution.RFModulationFrequency / 1000000
            ODASettings = Nothing

            SetNumericLimits()

            'Copy coupled values to panel
            CopyCoupledInstServerValuesToPanel()
        Catch exp As Exception
            ' A failure anywhere above skips the remaining steps, so limits and coupled values may
            ' be left as they were.
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", exp.Message, True, True)
        Finally
            Me.bCouplingInProgress = False
        End Try
    End Sub


    ''' <summary>
    ''' Applies minimum, maximum and step increments to the numeric edits from the Valid... ranges
    ''' of the current settings, and leaves bCouplingInProgress False on return.
    ''' </summary>
    Private Sub SetNumericLimits()
        'Set numeric limits on the UI Sens/Res page

        Dim ODASettings As InstrumentObjects.ODASettings
        Dim numericEditTemp As AxCWUIControlsLib.AxCWNumEdit 'VB 6 compatibility - Structures cannot be passed ByRef as parameters

        ODASettings = InstServer.MeasState.MeasurementObj.Settings
        Me.bCouplingInProgress = True 'To prevent repetitive SettingsLoads as we change defaults over several numeric edit boxes

        'Calculate control constraints and send to UI through NumEdit Limit functions
        Me.AxNumTracePointsSteppedMode.Discrete = True
        Me.AxNumTracePointsSteppedMode.DiscreteBase = 0
        Me.AxNumTracePointsSteppedMode.DiscreteInterval = 1
        numericEditTemp = Me.AxNumTracePointsSteppedMode
        ' The lower limit of 3 matches the clamp in AxNumTracePointsSteppedMode_ValueChanging, so
        ' the field and the handler agree on the smallest point count.
        SetLimitsNumEdit(numericEditTemp, 3, 20000000, 1)
        Me.AxNumTracePointsSteppedMode = numericEditTemp
        'EndWave will = Calculated value, increment will change with settings change

        numericEditTemp = Me.axNumIncrementSteppedMode
        ' The increment limits come from the settings object, so they follow whatever ranges the
        ' current configuration reports.
        SetLimitsNumEdit(numericEditTemp, ODASettings.Resolution.ValidIncrementSteppedMode.LimitMin, ODASettings.Resolution.ValidIncrementSteppedMode.LimitMax, ODASettings.Resolution.ValidIncrementSteppedMode.StepButton)
        Me.axNumIncrementSteppedMode = numericEditTemp

        numericEditTemp = Me.axNumRFModFreq
        ' Limits go through the same 1,000,000 scaling as the displayed value, so a LimitMax of
        ' 50,000,000 becomes 50.
        SetLimitsNumEdit(numericEditTemp, ODASettings.Resolution.ValidRFModulationFrequency.LimitMin / 1000000, _
                                                  ODASettings.Resolution.ValidRFModulationFrequency.LimitMax / 1000000, _
                                                  ODASettings.Resolution.ValidRFModulationFrequency.StepButton / 1000000)
        Me.axNumRFModFreq = numericEditTemp

        numericEditTemp = Me.AxNumSamplesPerPointSteppedMode
        SetLimitsNumEdit(numericEditTemp, ODASettings.Sensitivity.ValidSamplesPerWavelengthStep.LimitMin, _
                                          ODASettings.Sensitivity.ValidSamplesPerWavelengthStep.LimitMax, _
                                          ODASettings.Sensitivity.ValidSamplesPerWavelengthStep.StepButton)
        Me.AxNumSamplesPerPointSteppedMode = numericEditTemp

        ' The increment field gets range checking in both branches; the samples-per-point field
        ' gets it only when the dispersion mode is not Swept.
        If ODASettings.DispersionMode = InstrumentObjects.ODACommon.eDispersionMode.Swept Then
            Me.axNumIncrementSteppedMode.RangeChecking = True
        Else
            'We no longer have control over sampling in Non Dispersion Engines, remove checking of combined products to speed output of error messages
            Me.AxNumSamplesPerPointSteppedMode.RangeChecking = True
            Me.axNumIncrementSteppedMode.RangeChecking = True
        End If

        'Display more significant digits than the limitmax, or truncation of 10000.0999 to 10000 will occur
        Me.axNumIncrementSteppedMode.FormatString = "###0.0000"
        ' The RF field shows one decimal, so 2.55 after scaling displays rounded to one place.
        Me.axNumRFModFreq.FormatString = "###0.0"

        ODASettings = Nothing
        Me.bCouplingInProgress = False
    End Sub

    'Configure control neighbors by TLSMode to allow tab key to step through controls correctly
    Private Sub DefineAllNeighbors()
        Dim ODASettings As InstrumentObjects.ODASettings
        Dim AutoMod As Boolean
        Dim tlsMode As UserInterface.ucSensRes.ePanelMode
        Dim ResolutionMode As UserInterface.ucSensRes.ePanelMode

        ODASettings = InstServer.MeasState.MeasurementObj.Settings
        ' The panel mode comes from the laser mode and, only in stepped mode, the auto-modulation
        ' setting; every mode other than SteppedWavelength is treated as swept.
        AutoMod = ODASettings.Resolution.AutoRFModulationFrequency
        'Calculations
        If ODASettings.TLSMode = enumLaserMode.SteppedWavelength Then
            If AutoMod Then
                tlsMode = UserInterface.ucSensRes.ePanelMode.Stepped_AutoMod
            Else
                tlsMode = UserInterface.ucSensRes.ePanelMode.Stepped_ManualMod
            End If
        Else 'swept mode
            tlsMode = UserInterface.ucSensRes.ePanelMode.Swept_ManualMod
        End If
        ODASettings = Nothing

        'Presentation
        'NOTE:
        'You must set both the .Tabstop and the .TabIndex Properites in the Forms Designer for tabbing to work OK.
        Select Case tlsMode
          ' With automatic modulation the RF frequency field is left out of the tab chain and
          ' hidden behind a mask label, since its value is not user-set.
          Case UserInterface.ucSensRes.ePanelMode.Stepped_AutoMod
            'Order controls should be tabbed to and add navigation (neighbors)
            DefineNeighbors(Me.AxNumTracePointsSteppedMode, Me.btnClose, Me.axNumIncrementSteppedMode, Nothing, Nothing)
            DefineNeighbors(Me.axNumIncrementSteppedMode, Me.AxNumTracePointsSteppedMode, Me.chkAutoMod, Nothing, Nothing)
            DefineNeighbors(Me.chkAutoMod, Me.axNumIncrementSteppedMode, Me.cmbIFBandwidth, Nothing, Nothing)
            DefineNeighbors(Me.cmbIFBandwidth, Me.chkAutoMod, Me.AxNumSamplesPerPointSteppedMode, Nothing, Nothing)
            DefineNeighbors(Me.AxNumSamplesPerPointSteppedMode, Me.cmbIFBandwidth, Me.chkDDR, Nothing, Nothing)
            DefineNeighbors(Me.chkDDR, Me.AxNumSamplesPerPointSteppedMode, Me.lnkQuickSetup, Nothing, Nothing)
            DefineNeighbors(Me.lnkQuickSetup, Me.chkDDR, Me.btnClose, Nothing, Nothing)
            ' Only btnClose and btnDefaults pass the last two arguments, each naming the other, so
            ' the two buttons link directly besides their place in the chain.
            DefineNeighbors(Me.btnClose, Me.lnkQuickSetup, Me.AxNumTracePointsSteppedMode, Me.btnDefaults, Me.btnDefaults)
            DefineNeighbors(Me.btnDefaults, Me.lnkQuickSetup, Me.AxNumTracePointsSteppedMode, Me.btnClose, Me.btnClose)

            Me.AxNumTracePointsSteppedMode.Visible = True
            Me.cmbTracePointsSweptMode.Visible = False
            'Apperance
            Me.axNumIncrementSteppedMode.Enabled = True
            Me.axNumIncrementSteppedMode.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Window)
            Me.axNumIncrementSteppedMode.Visible = True
            Me.axNumIncrementSweptMode.Visible = False
            Me.lblIncrement.Enabled = True
            Me.lblUnitsIncrement.Enabled = True

            Me.lblModFreqAutoMask.Visible = True
            ' BringToFront keeps the mask label above the disabled RF field that occupies the same
            ' spot.
            Me.lblModFreqAutoMask.BringToFront()
            Me.axNumRFModFreq.Enabled = False
            Me.lblRFModFreq.Enabled = False
            Me.lblUnitsRFModFreq.Enabled = False

            Me.AxNumSamplesPerPointSteppedMode.Visible = True
            Me.AxNumSamplesPerPointSteppedMode.Enabled = True
            Me.axNumSamplesPerPointSweptModeAlwaysOne.Visible = False
            Me.lblSamplePerPoint.Enabled = True


            Me.chkAutoMod.Enabled = True
            Me.chkDDR.Enabled = True

          ' Same chain as the automatic case, with the RF frequency field inserted after the
          ' increment and enabled.
          Case UserInterface.ucSensRes.ePanelMode.Stepped_ManualMod
            'Order controls should be tabbed to and add navigation (neighbors)
            DefineNeighbors(Me.AxNumTracePointsSteppedMode, Me.btnClose, Me.axNumIncrementSteppedMode, Nothing, Nothing)
            DefineNeighbors(Me.axNumIncrementSteppedMode, Me.AxNumTracePointsSteppedMode, Me.axNumRFModFreq, Nothing, Nothing)
            DefineNeighbors(Me.axNumRFModFreq, Me.axNumIncrementSteppedMode, Me.chkAutoMod, Nothing, Nothing)
            DefineNeighbors(Me.chkAutoMod, Me.axNumRFModFreq, Me.cmbIFBandwidth, Nothing, Nothing)
            DefineNeighbors(Me.cmbIFBandwidth, Me.chkAutoMod, Me.AxNumSamplesPerPointSteppedMode, Nothing, Nothing)
            DefineNeighbors(Me.AxNumSamplesPerPointSteppedMode, Me.cmbIFBandwidth, Me.chkDDR, Nothing, Nothing)
            DefineNeighbors(Me.chkDDR, Me.AxNumSamplesPerPointSteppedMode, Me.lnkQuickSetup, Nothing, Nothing)
            DefineNeighbors(Me.lnkQuickSetup, Me.chkDDR, Me.btnClose, Nothing, Nothing)
            DefineNeighbors(Me.btnClose, Me.lnkQuickSetup, Me.AxNumTracePointsSteppedMode, Me.btnDefaults, Me.btnDefaults)
            DefineNeighbors(Me.btnDefaults, Me.lnkQuickSetup, Me.AxNumTracePointsSteppedMode, Me.btnClose, Me.btnClose)

            Me.AxNumTracePointsSteppedMode.Visible = True
            Me.cmbTracePointsSweptMode.Visible = False
            'Apperance
            Me.axNumIncrementSteppedMode.Enabled = True
            Me.axNumIncrementSteppedMode.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Window)
            Me.axNumIncrementSteppedMode.Visible = True
            Me.axNumIncrementSweptMode.Visible = False
            Me.lblIncrement.Enabled = True
            Me.lblUnitsIncrement.Enabled = True

            Me.lblModFreqAutoMask.Visible = False
            Me.axNumRFModFreq.Enabled = True
            Me.lblRFModFreq.Enabled = True
            Me.lblUnitsRFModFreq.Enabled = True

            Me.AxNumSamplesPerPointSteppedMode.Visible = True
            Me.AxNumSamplesPerPointSteppedMode.Enabled = True
            Me.axNumSamplesPerPointSweptModeAlwaysOne.Visible = False
            Me.lblSamplePerPoint.Enabled = True


            Me.chkAutoMod.Enabled = True
            Me.chkDDR.Enabled = True

          ' Swept mode has a shorter chain: swept trace points, RF frequency, IF bandwidth, the
          ' link and the buttons. The increment and samples fields are swapped for read-only swept
          ' versions.
          Case UserInterface.ucSensRes.ePanelMode.Swept_ManualMod

            'Order controls should be tabbed to and add navigation (neighbors)
            DefineNeighbors(Me.cmbTracePointsSweptMode, Me.btnClose, Me.axNumRFModFreq, Nothing, Nothing)
            DefineNeighbors(Me.axNumRFModFreq, Me.cmbTracePointsSweptMode, Me.cmbIFBandwidth, Nothing, Nothing)
            DefineNeighbors(Me.cmbIFBandwidth, Me.axNumRFModFreq, Me.lnkQuickSetup, Nothing, Nothing)
            DefineNeighbors(Me.lnkQuickSetup, Me.cmbIFBandwidth, Me.btnClose, Nothing, Nothing)
            DefineNeighbors(Me.btnClose, Me.lnkQuickSetup, Me.cmbTracePointsSweptMode, Me.btnDefaults, Me.btnDefaults)
            DefineNeighbors(Me.btnDefaults, Me.lnkQuickSetup, Me.cmbTracePointsSweptMode, Me.btnClose, Me.btnClose)

            'Appearance
            Me.AxNumTracePointsSteppedMode.Visible = False
            Me.cmbTracePointsSweptMode.Visible = True

            Me.axNumIncrementSteppedMode.Enabled = False
            Me.axNumIncrementSteppedMode.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlLightLight)
            Me.axNumIncrementSteppedMode.Visible = False
            Me.axNumIncrementSweptMode.Visible = True
            Me.lblIncrement.Enabled = False
            Me.lblUnitsIncrement.Enabled = False

            Me.lblModFreqAutoMask.Visible = False
            Me.axNumRFModFreq.Enabled = True
            Me.lblRFModFreq.Enabled = True
            Me.lblUnitsRFModFreq.Enabled = True

            Me.AxNumSamplesPerPointSteppedMode.Enabled = False
            Me.AxNumSamplesPerPointSteppedMode.Visible = False

            Me.axNumSamplesPerPointSweptModeAlwaysOne.Visible = True
            Me.axNumSamplesPerPointSweptModeAlwaysOne.Enabled = False
            Me.lblSamplePerPoint.Enabled = False

            ' Clearing Checked raises chkAutoMod_CheckedChanged when the flag is down. That
            ' handler writes nothing outside stepped mode and calls back into this method, where
            ' the box is already clear, so it does not fire again.
            Me.chkAutoMod.Checked = False
            Me.chkAutoMod.Enabled = False
            Me.chkDDR.Enabled = False
            Me.chkDDR.Checked = False
        End Select
    End Sub

#End Region

#Region "Change Events"


    ''' <summary>
    ''' Writes the edited RF modulation frequency back, then asks the normalization validator to
    ''' recheck the settings.
    ''' </summary>
    Private Sub axNumRFModFreq_ValueChanged(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles axNumRFModFreq.ValueChanged
        Try
            'Check for coupling in Progress
            If bCouplingInProgress Then Exit Sub
            Dim ODASettings As InstrumentObjects.ODASettings

            ODASettings = InstServer.MeasState.MeasurementObj.Settings
            ' Undoes the display scaling: 2.5 on screen is stored as 2,500,000.
            ODASettings.Resolution.RFModulationFrequency = axNumRFModFreq.Value * 1000000
            ODASettings = Nothing
            InstServer.NormalizationValidator.Validate()

        Catch exp As Exception
            InstServer.LogStatus("RF Modulation Frequency Setting Failed: " & exp.Message, EventLogEntryType.Error)
        End Try

    End Sub


    Private Sub cmbIFBandwidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIFBandwidth.SelectedIndexChanged
        Try
            'Check for coupling in Progress
            If bCouplingInProgress Then Exit Sub

            Dim ODASettings As InstrumentObjects.ODASettings

            ODASettings = InstServer.MeasState.MeasurementObj.Settings
            ' SelectedValue is the integer ValueMember of the chosen ComboBoxPair, cast back to
            ' the bandwidth enum.
            ODASettings.Sensitivity.IFBandwidth = CType(Me.cmbIFBandwidth.SelectedValue, InstrumentObjects.ODASensitivity.eIFBandwidth)
            ODASettings = Nothing

        Catch exp As Exception
            InstServer.LogStatus("IF Bandwidth Setting Failed: " & exp.Message, EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub AxNumSamplesPerPointSteppedMode_ValueChanged(ByVal sender As System.Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumSamplesPerPointSteppedMode.ValueChanged
        'Check for coupling in Progress
        If bCouplingInProgress Then Exit Sub

        Dim ODASettings As InstrumentObjects.ODASettings
        ODASettings = InstServer.MeasState.MeasurementObj.Settings
        If bCouplingInProgress Then Exit Sub
        ' Samples per point is stored only when the dispersion mode is not Swept; in Swept
        ' dispersion the edit changes the control alone.
        If ODASettings.DispersionMode <> InstrumentObjects.ODACommon.eDispersionMode.Swept Then
            ODASettings.Sensitivity.SamplesPerWavelengthStep = AxNumSamplesPerPointSteppedMode.Value
        End If
        ODASettings = Nothing
    End Sub

    Private Sub cmbTracePointsSweptMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTracePointsSweptMode.SelectedIndexChanged

        Dim ODASettings As InstrumentObjects.ODASettings
        Try
            If bCouplingInProgress Then Exit Sub
            ODASettings = InstServer.MeasState.MeasurementObj.Settings
            ODASettings.Resolution.TracePointsSweptMode = CType(Me.cmbTracePointsSweptMode.SelectedValue, InstrumentObjects.ODAResolution.eTracePointsSweptMode)

            ' Recomputes the displayed swept increment from the new point count; a 40-wide x-axis
            ' with 1001 points gives 40 / 1000 = 0.04.
            Me.axNumIncrementSweptMode.Value = CouplingResult(eResolutionParameter.StepSizeSweptMode)
            ODASettings = Nothing
        Catch exp As Exception
            SendErrorToUI("Error changing swept mode stepped count: " & exp.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub chkAutoMod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoMod.CheckedChanged
        If bCouplingInProgress Then Exit Sub
        ' The setting changes only in stepped mode, but the layout is always rebuilt so the RF
        ' field's mask and enabled state follow the box.
        If InstServer.MeasState.MeasurementObj.Settings.TLSMode = enumLaserMode.SteppedWavelength Then InstServer.MeasState.MeasurementObj.Settings.Resolution.AutoRFModulationFrequency = Me.chkAutoMod.Checked
        Me.DefineAllNeighbors()
    End Sub


    Private Sub chkDDR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDDR.CheckedChanged
        Dim ODASettings As InstrumentObjects.ODASettings
        If bCouplingInProgress Then Exit Sub

        ODASettings = InstServer.MeasState.MeasurementObj.Settings
        If ODASettings.TLSMode = enumLaserMode.SteppedWavelength Then ODASettings.Sensitivity.DynamicDriftReduction = Me.chkDDR.Checked
        ODASettings = Nothing
    End Sub

    Private Sub lnkQuickSetup_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkQuickSetup.LinkClicked
        ' The handler goes straight to the DUT configuration panel without reading the link's
        ' LinkData.
        MainForm.QuickSetupInit()
        UIManager.CurrentPanel = DisplayUI.PanelName.setupWizDUTConfig
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Try
            ' RestoreDefaults resets resolution and sensitivity, then reloads the whole panel; an
            ' error at either stage ends up here.
            RestoreDefaults()
        Catch exp As Exception
            SendErrorToUI("Defaults could not be restored completely: " & exp.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub
#End Region

#Region "Restore Defaults"
    Private Sub RestoreDefaults()
        Dim ODASettings As InstrumentObjects.ODASettings

        ODASettings = InstServer.MeasState.MeasurementObj.Settings
        ODASettings.Resolution.RestoreDefaults()
        ODASettings.Sensitivity.RestoreDefaults()
        ODASettings = Nothing
        ' Reloading with the default argument refocuses the first control and rebuilds limits and
        ' coupled values from the defaults just restored.
        SettingsLoad()
    End Sub
#End Region

#Region "Calculations"

    ''' <summary>
    ''' The three layouts DefineAllNeighbors can produce; swept mode has no automatic-modulation
    ''' variant.
    ''' </summary>
    Private Enum ePanelMode
        Stepped_AutoMod
        Stepped_ManualMod
        Swept_ManualMod
    End Enum

    ''' <summary>
    ''' Selects which derived quantity CouplingResult returns.
    ''' </summary>
    Private Enum eResolutionParameter
        StepCountSteppedMode
        StepSizeSteppedMode
        StepSizeSweptMode
    End Enum

    ''' <summary>
    ''' Derives a resolution value from the x-axis span (stop minus start). A ConstrainingValue
    ''' above zero is used as the input; the default -1, or any value not above zero, falls back to
    ''' the current setting or control value. If an exception is caught, the function ends without a
    ''' Return and yields 0.
    ''' </summary>
    Private Function CouplingResult(ByVal ResolutionParameter As eResolutionParameter, Optional ByVal ConstrainingValue As Double = -1) As Double
        Dim XAxis As Double
        Dim ODAXAxis As InstrumentObjects.ODAXAxis

        Try
            ODAXAxis = InstServer.MeasState.MeasurementObj.Settings.XAxisParams
            XAxis = ODAXAxis.XAxisStop - ODAXAxis.XAxisStart
            ODAXAxis = Nothing

            Select Case ResolutionParameter
                Case eResolutionParameter.StepCountSteppedMode
                    If ConstrainingValue > 0 Then
                        ' Point count = span / increment + 1. Rounding to 6 decimals before Int
                        ' keeps a quotient such as 79.9999999 at 80, so a 40 span with increment
                        ' 0.5 gives 81 instead of 80.
                        Return Int(Math.Round((XAxis / ConstrainingValue), 6)) + 1
                    Else
                        Return Int(Math.Round((XAxis / InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode), 6)) + 1
                    End If
                Case eResolutionParameter.StepSizeSteppedMode
                    If ConstrainingValue > 0 Then
                        ' Increment = span / (points - 1); a 40 span with 81 points gives 0.5.
                        Return XAxis / (ConstrainingValue - 1)
                    Else
                        Return XAxis / ((Me.AxNumTracePointsSteppedMode.Value) - 1)
                    End If
                Case eResolutionParameter.StepSizeSweptMode
                    If ConstrainingValue > 0 Then
                        Return XAxis / (ConstrainingValue - 1)
                    Else
                        ' The swept point count is read from the combo's SelectedValue, the
                        ' integer enum value of the chosen entry.
                        Return XAxis / ((cmbTracePointsSweptMode.SelectedValue) - 1)
                    End If
            End Select
        Catch exp As Exception
            ' Errors go to the UI and the caller receives 0, which it writes into its control like
            ' any other result.
            SendErrorToUI(Me.Title & " - Error in coupling equations: " & exp.Message, EventLogEntryType.Error, True)
        End Try
    End Function

    Private Sub InitializeLinkLabels()
        ''Must associate panel by casting to an integer - no syntax for delegates is supported by the link label so far

        Dim PanelToChangeTo As DisplayUI.PanelName

        PanelToChangeTo = DisplayUI.PanelName.setupWizDUTConfig
        ' The single link spans the whole label text and carries the target panel value as its
        ' LinkData.
        Me.lnkQuickSetup.Links.Add(0, Me.lnkQuickSetup.Text.Length, PanelToChangeTo) 'Add Link starting within string, for strings length

    End Sub

    ''' <summary>
    ''' Pushes values held or derived in the settings into the controls with the guard raised, so
    ''' none of the assignments echo back through the change handlers.
    ''' </summary>
    Private Sub CopyCoupledInstServerValuesToPanel()
        Dim XAxis As Double
        Dim ODASettings As InstrumentObjects.ODASettings

        Me.bCouplingInProgress = True

        ODASettings = InstServer.MeasState.MeasurementObj.Settings

        XAxis = ODASettings.XAxisParams.XAxisStop - ODASettings.XAxisParams.XAxisStart
        Me.axNumRFModFreq.Value = ODASettings.Resolution.RFModulationFrequency / 1000000
        Me.AxNumSamplesPerPointSteppedMode.Value = ODASettings.Sensitivity.SamplesPerWavelengthStep
        ' The swept samples field is fixed at 1; it is shown only in swept mode, where the user
        ' cannot set it.
        Me.axNumSamplesPerPointSweptModeAlwaysOne.Value = 1
        ' The swept increment uses the TracePointsSweptMode enum value directly as the point
        ' count.
        Me.axNumIncrementSweptMode.Value = XAxis / (ODASettings.Resolution.TracePointsSweptMode - 1)
        Me.axNumIncrementSteppedMode.Value = ODASettings.Resolution.IncrementSteppedMode
        ' The stepped point count is never read from the settings; it is always recomputed from
        ' the stored increment, so the two stay consistent.
        Me.AxNumTracePointsSteppedMode.Value = CouplingResult(eResolutionParameter.StepCountSteppedMode)
        ODASettings = Nothing

        Me.bCouplingInProgress = False

    End Sub

#End Region

    ''' <summary>
    ''' Runs before the increment field accepts a typed value. It tries the value on the settings,
    ''' refreshes all coupled controls, then replaces the pending value with whatever the settings
    ''' now hold.
    ''' </summary>
    Private Sub axNumIncrementSteppedMode_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles axNumIncrementSteppedMode.ValueChanging
        If bCouplingInProgress Then Exit Sub

        'Attempt assignment
        Try
            ' If the setter rejects the value, the stored increment stays unchanged and the field
            ' later reverts to it.
            InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode = e.attemptedValue
        Catch ODAValidationException As InstrumentObjects.ODAValidationException
            ' The validation exception carries its own severity, texts and logging flags, which
            ' are passed to LogStatus unchanged. After this Try, coupled values are refreshed and
            ' e.newValue is set to the increment actually stored.
            InstServer.LogStatus(ODAValidationException.ErrorType, ODAValidationException.Summary, ODAValidationException.Details, ODAValidationException.Attention, ODAValidationException.WindowsEventLog)
        Catch exp As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change wavelength increment for stepped mode: " & exp.Message, exp.StackTrace, True, True)
        End Try

        'Resolve invalid results with coupling
        Me.CopyCoupledInstServerValuesToPanel()

        'Cancel any menu events for Range checking to minimize balloon vomiting, specify newData
        e.newValue = InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode

    End Sub

    ''' <summary>
    ''' The point count is not stored directly. It is converted to an increment, which the settings
    ''' validate, and the field then shows the count recomputed from the increment accepted.
    ''' </summary>
    Private Sub AxNumTracePointsSteppedMode_ValueChanging(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangingEvent) Handles AxNumTracePointsSteppedMode.ValueChanging
        If bCouplingInProgress Then Exit Sub

        'Scaleing is a special case of coupling throughout the panel - it is min(XAxis,MinimumPoints)
        'We desire to couple the Trace Points in stepped mode to the minimum of increment and trace points (scaling too)
        If e.attemptedValue < 3 Then e.attemptedValue = 3

        'Update related values in InstServer
        Try
            With InstServer.MeasState.MeasurementObj.Settings
                ' With a 40 span and 81 points attempted, the increment set is 40 / 80 = 0.5; a
                ' clamped 3 points gives 40 / 2 = 20.
                .Resolution.IncrementSteppedMode = (.XAxisParams.XAxisStop - .XAxisParams.XAxisStart) / (e.attemptedValue - 1)
            End With
        Catch ODAValidationException As InstrumentObjects.ODAValidationException
            ' The summary text is relabelled so the message names trace points, the field the user
            ' edited, instead of only the increment.
            InstServer.LogStatus(ODAValidationException.ErrorType, ODAValidationException.Summary.Replace("wavelength increment", "trace points (wavelength increment)"), ODAValidationException.Details, ODAValidationException.Attention, ODAValidationException.WindowsEventLog)
        Catch exp As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Unhandled Validation Error attempting to change trace points: " & exp.Message, exp.StackTrace, True, True)
        End Try

        'Resolve invalid results with coupling
        Me.CopyCoupledInstServerValuesToPanel()

        'Cancel any menu events for Range checking to minimize balloon vomiting, specify newData
        With InstServer.MeasState.MeasurementObj.Settings
            ' Recomputing from the stored increment means a rejected count shows the count
            ' matching the previous increment, and an accepted one reappears after rounding; 81
            ' comes back as 81.
            e.newValue = Me.CouplingResult(eResolutionParameter.StepCountSteppedMode)
        End With

    End Sub
End Class
