' A panel control that lets the user set the active trace's port and measurement type, and the
' options for CD, GD and DGD traces. Load fills the combo boxes, and SettingsLoad copies the
' active trace's state into them while bInitInProgress keeps the change handlers from writing
' back. Each handler writes the user's choice straight to ODADisp.ActiveTrace, lets ShowOptions
' show the matching option group and rebuild front-panel navigation, then autoscales the axis of
' the trace's letter. For CD, a list of GD source traces is built and encoded as 2 * graph +
' trace, with -1 meaning actual GD. ValidateAnyDependentCDTraces resets CD traces whose source no
' longer qualifies.
#Region " Imports and Definitions "

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

#End Region

Public Class ucDefineTrace
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Private Variables For ucDefineTrace "

    Private alGDSourceCBItems As New ArrayList
    Private bcmbGDSourceDisconnectSelectedIndexChangeEvent As Boolean
	''' <summary>
	''' True only while SettingsLoad sets controls from the active trace. The port, measurement
	''' type, CD coefficient and DGD contribution handlers exit early while it is set, so loading
	''' does not write values back. cmbGDSource is guarded differently: AttemptGDSourceLoad detaches
	''' its handler instead.
	''' </summary>
	Private bInitInProgress As Boolean

#End Region

#Region " Public Functions "

    Private Sub ucDefineTrace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			Me.Title = "Define Trace"

			'Add Port items to combo boxes.
			cmbPort.Items.Clear()
			' Items are inserted at position 0 in reverse, so Port 1 ends at index 0. Both the
			' port handler and SettingsLoad convert directly between the list index and eODAPort,
			' so this order must stay as it is.
			cmbPort.Items.Insert(0, "Port 2")
			cmbPort.Items.Insert(0, "Port 1")

			'Add Measure Type items to combo box.
			cmbMeasType.Items.Clear()
			' The position of each item must equal its eMeasurementType value, because the index
			' is cast to the enum in the handler and set from it in SettingsLoad.
			cmbMeasType.Items.Insert(0, "None")
			cmbMeasType.Items.Insert(1, "GD")
			cmbMeasType.Items.Insert(2, "CD")
			cmbMeasType.Items.Insert(3, "DGD")
			cmbMeasType.Items.Insert(4, "PDL")
			cmbMeasType.Items.Insert(5, "Gain/Loss")

			' The three option groups share one location, and ShowOptions makes at most one of
			' them visible at a time.
			grpDGD.Location = grpCDOptions.Location
			grpGDOptions.Location = grpCDOptions.Location

			AddFrontPanelNavigation()

		Catch ex As Exception
			Me.SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
		End Try
    End Sub

    Private Sub ShowOptions()
        'Adjust appropriate controls to measure type.  If "None" is 
        'selected, disable the port choice.  Hide controls for CD
        'and GD Options.  GD will be calculated when CD is selected
        'as measurement type.

        Dim fDUTLength As Double


        'Enabling of Ports.
        If cmbMeasType.Text = "None" Then
            cmbPort.Enabled = False
        Else
            cmbPort.Enabled = True
        End If

        'Showing or Hiding of Options.
        grpCDOptions.Visible = False
        grpGDOptions.Visible = False
        grpDGD.Visible = False

        ' The device length for the active trace's port. Zero means no length is available, which
        ' disables the CD coefficient option.
        fDUTLength = UIManager.DeviceLengthForCalculations(ODADisp.ActiveTrace.Port)

        Select Case CType(cmbMeasType.Text, String)
            Case "CD"

                'Show all CD related options.
                grpCDOptions.Visible = True
                cmbGDSource.Sorted = False

                Dim i, n As Integer
                Dim cbBoxItem As ODAPanel.ComboBoxPair
                Dim isGDTrace, isSelectedPort, isNotLive As Boolean
                Dim strTraceLetter As String

                cmbGDSource.Items.Clear()
                ' All four graphs with two traces each are scanned. The encoding 2 * i + n gives,
                ' for example, graph 3 trace B (i = 2, n = 1) the value 5, which matches
                ' GetTextFromGDSourceIndex(5). Only the display text is added to the list, so a
                ' selection is mapped back by parsing that text.
                For i = 0 To 3
                    For n = 0 To 1
                        ' ***NOTE Some type of source must always be in list ***

                        ' Don't add actual GD trace.  (GD trace needs to contain gaps)
                        isGDTrace = (ODADisp(i)(n).MeasurementType = ODACommon.eMeasurementType.GD)

                        'Trace must be on same port as CD trace.
                        isSelectedPort = (ODADisp(i)(n).Port = ODADisp.ActiveTrace.Port)

                        ' Cannot add "Actual Data" traces.
                        isNotLive = (ODADisp(i)(n).TraceMode <> ODATrace.eTraceMode.Actual)

                        ' A trace qualifies only if it is a GD trace, on the CD trace's port, and
                        ' not in Actual mode. ValidateAnyDependentCDTraces applies the same three
                        ' tests later.
                        If (isGDTrace And isSelectedPort And isNotLive) Then
                            'Add Source traces to combo box.
                            If ODADisp(i)(n).TraceLetter = ODACommon.eTraceLetter.TraceA Then
                                strTraceLetter = "Trace A"
                            Else
                                strTraceLetter = "Trace B"
                            End If

                            cbBoxItem = New ODAPanel.ComboBoxPair
                            cbBoxItem.ValueMember = 2 * i + n
                            cbBoxItem.DisplayMember = "Graph " & (i + 1).ToString & " " & strTraceLetter

                            cmbGDSource.Items.Add(cbBoxItem.DisplayMember)

                        End If

                    Next n
                Next i

                ' Inserted at index 0 after the loop, so the list is never empty. Index 0 is also
                ' the fallback that AttemptGDSourceLoad uses.
                cmbGDSource.Items.Insert(0, "Actual GD")
                AttemptGDSourceLoad(ODADisp.ActiveTrace.GDSourceForCD)

                ' The navigation cycle leaves out chkCDCoeff when it cannot be used because no
                ' device length is available.
                If fDUTLength = 0.0 Then
                    DefineNeighbors(cmbMeasType, cmbPort, cmbGDSource, Nothing, Nothing)
                    DefineNeighbors(cmbGDSource, cmbMeasType, btnOk, Nothing, Nothing)
                    DefineNeighbors(btnOk, cmbGDSource, cmbPort, Nothing, Nothing)

                    ' With no length, conversion to a CD coefficient is forced off as well as
                    ' disabled. The checkbox handler does not write this change back while
                    ' bInitInProgress is set.
                    chkCDCoeff.Checked = False
                    chkCDCoeff.Enabled = False
                Else
                    'If CDCoeff is checked, disable CD list box.
                    DefineNeighbors(cmbMeasType, cmbPort, chkCDCoeff, Nothing, Nothing)
                    DefineNeighbors(chkCDCoeff, cmbMeasType, cmbGDSource, Nothing, Nothing)
                    DefineNeighbors(cmbGDSource, chkCDCoeff, btnOk, Nothing, Nothing)
                    DefineNeighbors(btnOk, cmbGDSource, cmbPort, Nothing, Nothing)

                    chkCDCoeff.Enabled = True
                    chkCDCoeff.Checked = ODADisp.ActiveTrace.ConvertToCDCoeff
                End If

            Case "GD"
                'Show all GD related options.
                grpGDOptions.Visible = True

                'Update checkbox state
                If ODADisp.ActiveTrace.ShowDGDContributionToGD Then
                    chkDGDContibution.Checked = True
                Else
                    chkDGDContibution.Checked = False
                End If

                DefineNeighbors(cmbMeasType, cmbPort, chkDGDContibution, Nothing, Nothing)
                DefineNeighbors(chkDGDContibution, cmbMeasType, btnOk, Nothing, Nothing)
                DefineNeighbors(btnOk, chkDGDContibution, cmbPort, Nothing, Nothing)

            Case "DGD"
                'Show all DGD related options.
                grpDGD.Visible = True
                grpDGD.Enabled = True

                ' Fills the length, mean DGD and PMD labels before the DGD group is shown.
                Me.UpdatePMDCalculation()

                DefineNeighbors(cmbMeasType, cmbPort, btnOk, Nothing, Nothing)
                DefineNeighbors(btnOk, cmbMeasType, cmbPort, Nothing, Nothing)

            Case "None"
                'Show nothing.

                DefineNeighbors(cmbMeasType, btnOk, btnOk, Nothing, Nothing)
                DefineNeighbors(btnOk, cmbMeasType, cmbMeasType, Nothing, Nothing)

            Case "Gain/Loss", "PDL"
                'Show nothing.

                DefineNeighbors(cmbPort, btnOk, cmbMeasType, Nothing, Nothing)
                DefineNeighbors(cmbMeasType, cmbPort, btnOk, Nothing, Nothing)
                DefineNeighbors(btnOk, cmbMeasType, cmbPort, Nothing, Nothing)
        End Select

        ' When a device length exists, chkCDCoeff is enabled whatever the measurement type,
        ' although it is visible only inside the CD group.
        If fDUTLength = 0.0 Then Exit Sub

        chkCDCoeff.Enabled = True
    End Sub

    ''' <summary>
    ''' Length comes from the measured fiber length or the specified length, depending on
    ''' LengthMode, in each case for the active trace's port. A positive length is divided by 1000
    ''' for display in km; for example, 25000 shows as 25.000. The PMD coefficient is mean DGD /
    ''' sqrt(length); for example, a mean DGD of 2.0 over 4 km gives 1.0000.
    ''' </summary>
    Private Sub UpdatePMDCalculation()
        Dim sDUTLength As String
        Dim fDUTLength As Double
        Dim fMeanDGD As Double
        Dim fPMD As Double
        Dim objODAMeasure As ODAMeasure


        objODAMeasure = InstServer.MeasState.MeasurementObj

        'Update the DUT length used in calculations.
        If objODAMeasure.Settings.Length.LengthMode = ODALength.eLengthMode.Measured Then
            ''''''''''''''''''''''''''''''''''''''''''''''''
            ' Measured Length
            ''''''''''''''''''''''''''''''''''''''''''''''''
            If ODADisp.ActiveTrace.Port = ODACommon.eODAPort.Port1 Then
                fDUTLength = objODAMeasure.Results.Port1.FiberLengthResults
            Else
                fDUTLength = objODAMeasure.Results.Port2.FiberLengthResults
            End If

            'Specific error checking on fiber length.
            If fDUTLength <= 0 Then
                sDUTLength = "N/A"
            Else
                'convert into km
                fDUTLength = fDUTLength / 1000

                'round for display
                sDUTLength = fDUTLength.ToString("#0.000")
            End If
            lblLength.Text = "Measured Length: " & sDUTLength

        Else
            ''''''''''''''''''''''''''''''''''''''''''''''''
            ' Specified Length
            ''''''''''''''''''''''''''''''''''''''''''''''''
            If ODADisp.ActiveTrace.Port = ODACommon.eODAPort.Port1 Then
                fDUTLength = objODAMeasure.Settings.Length.SpecifiedLengthPort1
            Else
                fDUTLength = objODAMeasure.Settings.Length.SpecifiedLengthPort2
            End If

            'Specific error checking on fiber length.
            If fDUTLength <= 0 Then
                sDUTLength = "N/A"
            Else
                'convert into km
                fDUTLength = fDUTLength / 1000

                'round for display
                sDUTLength = fDUTLength.ToString("#0.000")
            End If
            lblLength.Text = "Specified Length: " & sDUTLength
        End If

        objODAMeasure = Nothing

        'Update the mean DGD.
        fMeanDGD = UIManager.CalculateMeanDGD(ODADisp.ActiveTrace.Port)
        If Double.IsNaN(fMeanDGD) Then
            sDUTLength = "N/A"
        Else
            sDUTLength = fMeanDGD.ToString("#0.0000")
        End If
        lblMeanDGD.Text = "Mean DGD: " & sDUTLength

        'Update the PMD.
        fPMD = fMeanDGD / System.Math.Sqrt(fDUTLength)
        ' A length of zero or less is not scaled and stays as it is. Zero gives a division by zero
        ' (Infinity, or NaN if the mean DGD is also zero), and a negative length gives NaN from
        ' Sqrt. A NaN mean DGD gives NaN. In every one of these cases the label shows N/A.
        If Double.IsNaN(fPMD) OrElse Double.IsInfinity(fPMD) Then
            sDUTLength = "N/A"
        Else
            sDUTLength = fPMD.ToString("#0.0000")
        End If
        lblPMD.Text = "PMD Coeff.: " & sDUTLength

    End Sub

    ''' <summary>
    ''' Default navigation forms a closed cycle: port, then measurement type, then OK, then back to
    ''' port. ShowOptions replaces it when the measurement type changes.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        'The following code enables the Back light control to work. This control part of the Cambridge widget set

        'Combo Box
        DefineNeighbors(cmbPort, btnOk, cmbMeasType, Nothing, Nothing)
        DefineNeighbors(cmbMeasType, cmbPort, btnOk, Nothing, Nothing)
        DefineNeighbors(btnOk, cmbMeasType, cmbPort, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Only closes the panel, because every change was already written to the active trace as it
    ''' was made.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        closePanel()
    End Sub

    ''' <summary>
    ''' The trace is updated before ShowOptions runs, because ShowOptions and the validation read
    ''' the trace's state rather than the combo box. Trace A autoscales the left Y axis and trace B
    ''' the right Y axis.
    ''' </summary>
    Private Sub cmbMeasType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMeasType.SelectedIndexChanged
		If bInitInProgress Then Exit Sub

		ODADisp.ActiveTrace.MeasurementType = CType(cmbMeasType.SelectedIndex, ODACommon.eMeasurementType)
		Me.ShowOptions()
		' The active trace may have been the GD source of some CD trace, so dependent CD traces
		' are checked again after the type changes.
		Me.ValidateAnyDependentCDTraces()

		If ODADisp.ActiveTrace.TraceLetter = ODACommon.eTraceLetter.TraceA Then
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
		Else
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
		End If

    End Sub

    Private Sub cmbPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPort.SelectedIndexChanged
		If bInitInProgress Then Exit Sub

		' A port change can also invalidate CD traces that use this trace as their GD source,
		' because a source must be on the same port as the CD trace.
		ODADisp.ActiveTrace.Port = CType(cmbPort.SelectedIndex, ODACommon.eODAPort)
		Me.ShowOptions()
		Me.ValidateAnyDependentCDTraces()
		If ODADisp.ActiveTrace.TraceLetter = ODACommon.eTraceLetter.TraceA Then
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
		Else
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
		End If
    End Sub

    ''' <summary>
    ''' Also only closes the panel. Earlier changes are already applied to the active trace and are
    ''' not reverted.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        closePanel()
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
		Try
			' Set before any selection is made, so SelectedIndexChanged events raised by the
			' assignments below return early. The Finally block clears it even if loading fails.
			bInitInProgress = True

			MyBase.SettingsLoad(True)

			'Give initial focus to port.
			If FocusOnDefaultItem Then cmbPort.Focus()

			'Update Port Panel
			Dim iPort As Integer = ODADisp.ActiveTrace.Port
			cmbPort.SelectedIndex = iPort
			System.Console.WriteLine("Port " & CType(ODADisp.ActiveTrace.Port, Integer).ToString)

			'Update trace source panel.
			Dim iMeas As Integer = ODADisp.ActiveTrace.MeasurementType
			Me.cmbMeasType.SelectedIndex = iMeas
			System.Console.WriteLine("Meas " & CType(ODADisp.ActiveTrace.MeasurementType, Integer).ToString)

			'Update options.
			ShowOptions()

			'This code needs to work such that the select index changed event does not occur.
			If (ODADisp.ActiveTrace.MeasurementType = ODACommon.eMeasurementType.CD) Then
				AttemptGDSourceLoad(ODADisp.ActiveTrace.GDSourceForCD)
			End If

		Catch ex As Exception
			InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
		Finally
			bInitInProgress = False
		End Try
    End Sub

    ''' <summary>
    ''' Detaching the handler stops the programmatic selection from writing GDSourceForCD back and
    ''' calling TracePropertiesChanged. If the stored source text is not in the list, nothing is
    ''' selected.
    ''' </summary>
    Private Sub AttemptGDSourceLoad(ByVal TraceIndex As Integer)
        RemoveHandler cmbGDSource.SelectedIndexChanged, AddressOf cmbGDSource_SelectedIndexChanged

        Try
            cmbGDSource.SelectedItem = GetTextFromGDSourceIndex(TraceIndex)

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Warning, "The GD source for the current CD trace that was used last is no longer available.", ex.ToString, False, False)

        End Try

        AddHandler cmbGDSource.SelectedIndexChanged, AddressOf cmbGDSource_SelectedIndexChanged

        ' This runs after the handler is reattached, so falling back to "Actual GD" does raise the
        ' handler, which stores -1 on the active trace.
        If cmbGDSource.SelectedItem Is Nothing Then cmbGDSource.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Maps an encoded source index to the display text used in cmbGDSource; for example, 3 gives
    ''' "Graph 2 Trace B". A value outside -1 to 7 returns Nothing, which leads AttemptGDSourceLoad
    ''' to its fallback.
    ''' </summary>
    Private Function GetTextFromGDSourceIndex(ByVal GDSourceIndex As Integer) As String
        Select Case GDSourceIndex
            Case -1 : Return "Actual GD"
            Case 0 : Return "Graph 1 Trace A"
            Case 1 : Return "Graph 1 Trace B"
            Case 2 : Return "Graph 2 Trace A"
            Case 3 : Return "Graph 2 Trace B"
            Case 4 : Return "Graph 3 Trace A"
            Case 5 : Return "Graph 3 Trace B"
            Case 6 : Return "Graph 4 Trace A"
            Case 7 : Return "Graph 4 Trace B"
        End Select
    End Function

    ''' <summary>
    ''' The inverse mapping, from an index to the trace object: SourceIndex \ 2 picks the graph and
    ''' SourceIndex Mod 2 picks the trace. Index -1 or any out-of-range value returns Nothing.
    ''' </summary>
    Private Function GetTraceFromGDSourceIndex(ByVal SourceIndex As Integer) As ODATrace
        Select Case SourceIndex
            Case 0 : Return ODADisp(0)(0)
            Case 1 : Return ODADisp(0)(1)
            Case 2 : Return ODADisp(1)(0)
            Case 3 : Return ODADisp(1)(1)
            Case 4 : Return ODADisp(2)(0)
            Case 5 : Return ODADisp(2)(1)
            Case 6 : Return ODADisp(3)(0)
            Case 7 : Return ODADisp(3)(1)
        End Select

        Return Nothing
    End Function

    Private Sub chkCDCoeff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCDCoeff.CheckedChanged
		If bInitInProgress Then Exit Sub

		' The change is applied at once, and the graph is told the trace's properties changed so
		' it can redraw.
		ODADisp.ActiveTrace.ConvertToCDCoeff = chkCDCoeff.Checked()
		ODADisp.ActiveGraph.TracePropertiesChanged(ODADisp.ActiveTrace)

		If ODADisp.ActiveTrace.TraceLetter = ODACommon.eTraceLetter.TraceA Then
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
		Else
			ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
		End If
    End Sub

    ''' <summary>
    ''' The selection is decoded from its text, not its position, because list positions shift with
    ''' which traces qualify. For example, "Graph 2 Trace B" gives iTrace = 1 and iGraph = 1, so the
    ''' stored value is 3. This handler has no bInitInProgress check; AttemptGDSourceLoad removes it
    ''' during loading.
    ''' </summary>
    Private Sub cmbGDSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbGDSource.SelectedIndexChanged
        'Update non-tested items.
        System.Console.WriteLine("trying to change cmbIndex")

        If cmbGDSource.SelectedItem = "Actual GD" Then
            ODADisp.ActiveTrace.GDSourceForCD = -1
        Else
            Dim iGraph As Integer
            Dim iTrace As Integer

            If cmbGDSource.SelectedItem.ToString.IndexOf("Trace A") >= 0 Then
                iTrace = 0
            Else
                iTrace = 1
            End If

            ' Any text that does not name graph 1, 2 or 3 falls through to graph 4.
            If cmbGDSource.SelectedItem.ToString.IndexOf("Graph 1") >= 0 Then
                iGraph = 0
            ElseIf cmbGDSource.SelectedItem.ToString.IndexOf("Graph 2") >= 0 Then
                iGraph = 1
            ElseIf cmbGDSource.SelectedItem.ToString.IndexOf("Graph 3") >= 0 Then
                iGraph = 2
            Else
                iGraph = 3
            End If

            ODADisp.ActiveTrace.GDSourceForCD = 2 * iGraph + iTrace
        End If

        ODADisp.ActiveGraph.TracePropertiesChanged(ODADisp.ActiveTrace)
    End Sub

    Private Sub chkDGDContibution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDGDContibution.CheckedChanged
		If bInitInProgress Then Exit Sub

		' Stored on the active trace and pushed to the graph, so the GD display changes at once.
		If chkDGDContibution.Checked = True Then
			ODADisp.ActiveTrace.ShowDGDContributionToGD = True
		Else
			ODADisp.ActiveTrace.ShowDGDContributionToGD = False
		End If

		ODADisp.ActiveGraph.TracePropertiesChanged(ODADisp.ActiveTrace)
    End Sub
#End Region

    ''' <summary>
    ''' Checks each of the 8 traces for a CD dependency on a GD source. A source that no longer is a
    ''' non-live GD trace on the dependent trace's port is reset to -1 (actual GD), and that graph
    ''' is refreshed.
    ''' </summary>
    Private Sub ValidateAnyDependentCDTraces()
        'Get a collection of traces that are associated with this graph.  Make sure that they are valid.
        Dim iGraph As Integer = ODADisp.ActiveGraph.GraphNumber
        Dim iTrace As Integer
        Dim iGraphLoop As Integer, iTraceLoop As Integer
        Dim eTraceLetter As ODACommon.eTraceLetter

        eTraceLetter = ODADisp.ActiveTrace.TraceLetter

        For iGraphLoop = 0 To 3
            For iTraceLoop = 0 To 1
                iTrace = ODADisp(iGraphLoop)(iTraceLoop).GDSourceForCD

                ' -1 means actual GD and needs no check.
                If iTrace >= 0 Then
                    'Now iTrace is either -1 or 0 <= iTrace <= 7
                    'Index as: (0,0) = GD Trace 1, (0,1) = GD Trace 2
                    '          (1,0) = GD Trace 3, (1,1) = GD Trace 4
                    '          (2,0) = GD Trace 5, (2,1) = GD Trace 6
                    '          (3,0) = GD Trace 7, (3,1) = GD Trace 8

                    Dim BadTrace As ODATrace
                    BadTrace = Me.GetTraceFromGDSourceIndex(iTrace)

                    'Now make sure the trace was a useful one.
                    If BadTrace IsNot Nothing Then
                        If BadTrace.MeasurementType = ODACommon.eMeasurementType.GD And _
                        Not BadTrace.TraceMode = ODATrace.eTraceMode.Actual And _
                        BadTrace.Port = ODADisp(iGraphLoop)(iTraceLoop).Port Then
                            'Trace still exists and is a GD Trace, so do nothing.
                        Else
                            ODADisp(iGraphLoop)(iTraceLoop).GDSourceForCD = -1
                            ' The inner loop index is cast to eTraceLetter, so only the affected
                            ' trace of that graph is refreshed.
                            ODADisp(iGraphLoop).RefreshGraph(CType(iTraceLoop, ODACommon.eTraceLetter), False, False)
                        End If
                    End If
                End If
            Next iTraceLoop
        Next iGraphLoop

        'If the current trace has had its measurement type changed to GD, then we may have just removed 
        ' the source for a CD trace.  We must go look for those traces that this is the source. 
        If cmbMeasType.SelectedItem = "GD" Then Exit Sub
    End Sub

End Class
