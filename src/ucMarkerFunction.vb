''' <summary>
''' Panel for acting on the active trace's current marker: choosing marker 1 or 2, centring the
''' x-axis on it, moving the reference level to it, and, for group-delay traces, shifting the data
''' so the marker reads zero. The load handler fills the marker list once and builds the front-panel
''' navigation ring (combo → To Center → To Ref → Zero GD → Setup link → Search link → Close →
''' combo). SettingsLoad runs on each display of the panel: it syncs the controls from
''' ODADisp.ActiveTrace and reroutes the ring around the Zero GD button when the measurement isn't
''' group delay. The two links jump to the marker setup and marker search panels.
''' </summary>
Public Class ucMarkerFunction
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ucMarkerFunction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The title is set before the DesignMode exit, so it also shows in the designer, while
            ' the instrument-dependent setup below runs only at run time.
            Me.Title = "Marker Functions"

            If Me.DesignMode Then
                Exit Sub
            End If

            ' Index 0 maps to Marker1 and index 1 to Marker2 here, in SettingsLoad and in the
            ' SelectedIndexChanged handler, so the item order must not change; DropDownList stops
            ' free text that would have no index.
            cmbActiveMarker.Items.Clear()
            cmbActiveMarker.Items.Add("Marker 1")
            cmbActiveMarker.Items.Add("Marker 2")
            cmbActiveMarker.DropDownStyle = ComboBoxStyle.DropDownList

            InitializeLinkLabels()
            AddFrontPanelNavigation()

        Catch ex As Exception
            SendErrorToUI("Error Loading Marker Functions Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad()

            ' FocusOnDefaultItem defaults to True; callers pass False to refresh values without
            ' moving focus.
            If FocusOnDefaultItem = True Then
                cmbActiveMarker.Focus()
            End If

            'If the active marker is Off, then set it to the marker mode to Default Markers
            If ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.Off Then
                ' With markers off there would be nothing for the buttons to act on, so default
                ' markers are switched on and the graph's markers redrawn.
                ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.DefaultMarkers
                ODADisp.ActiveGraph.UpdateMarkers(False)
            End If

            Select Case ODADisp.ActiveTrace.TraceLetter
                Case ODACommon.eTraceLetter.TraceA
                    lblTraceName.Text = "Trace A"
                Case ODACommon.eTraceLetter.TraceB
                    lblTraceName.Text = "Trace B"
            End Select

            'Set the active marker
            Select Case ODADisp.ActiveTrace.MarkerActive
                ' Setting SelectedIndex raises SelectedIndexChanged, which writes the same marker
                ' back to the trace.
                Case ODATrace.eMarkerName.Marker1
                    cmbActiveMarker.SelectedIndex = 0
                Case ODATrace.eMarkerName.Marker2
                    cmbActiveMarker.SelectedIndex = 1
            End Select

            'Turn GD controls on/off
            If ODADisp.ActiveTrace.MeasurementType = ODACommon.eMeasurementType.gd Then
                ' The navigation ring from AddFrontPanelNavigation includes Zero GD; for non-GD
                ' traces the disabled button is skipped by linking To Ref and the Setup link
                ' directly, and these calls restore the full path when GD returns.
                btnZeroGD.Enabled = True
                DefineNeighbors(btnToRef, btnToCenter, btnZeroGD, Nothing, Nothing)
                DefineNeighbors(lnkSetup, btnZeroGD, lnkSearch, Nothing, Nothing)
            Else    'Not an GD measurement
                btnZeroGD.Enabled = False
                DefineNeighbors(btnToRef, btnToCenter, lnkSetup, Nothing, Nothing)
                DefineNeighbors(lnkSetup, btnToRef, lnkSearch, Nothing, Nothing)
            End If   'Measurement type

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        ' The second argument is the previous control and the third the next, so each pair of
        ' calls here links both directions of the ring.
        DefineNeighbors(cmbActiveMarker, btnClose, btnToCenter, Nothing, Nothing)
        DefineNeighbors(btnToCenter, cmbActiveMarker, btnToRef, Nothing, Nothing)
        DefineNeighbors(btnToRef, btnToCenter, btnZeroGD, Nothing, Nothing)
        DefineNeighbors(btnZeroGD, btnToRef, lnkSetup, Nothing, Nothing)
        DefineNeighbors(lnkSetup, btnZeroGD, lnkSearch, Nothing, Nothing)
        DefineNeighbors(lnkSearch, lnkSetup, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, lnkSearch, cmbActiveMarker, Nothing, Nothing)
    End Sub

    Private Sub btnToCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToCenter.Click
        Try
            Dim XLength As Double       'Amount of x-axis units displayed in trace graph
            Dim NewCenterYPos As Double       'Actual y-axis value (mag, phase, etc.) at the marker position

            ' The current span is kept so that only the centre moves; e.g. a view from 1530 to
            ' 1560 gives a span of 30, which is passed along with the marker's x position.
            XLength = ODADisp.ActiveGraph.XStop - ODADisp.ActiveGraph.XStart

            Select Case ODADisp.ActiveTrace.MarkerActive
                Case ODATrace.eMarkerName.Marker1
                    NewCenterYPos = ODADisp.ActiveTrace.Marker1Y
                    ODADisp.ActiveGraph.SetXCenter(ODADisp.ActiveTrace.Marker1X, XLength)
                Case ODATrace.eMarkerName.Marker2
                    NewCenterYPos = ODADisp.ActiveTrace.Marker2Y
                    ODADisp.ActiveGraph.SetXCenter(ODADisp.ActiveTrace.Marker2X, XLength)
            End Select

            'force width recalc
            ODADisp.ActiveGraph.MyUIGraph.SetAxisLabelWidths(ODAGraph.eAxisType.XAxis, 0)

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Cannot move marker to center. Trace data was not available.", "Trace data was not available." & vbCrLf & ex.Message, True, False)
        End Try
    End Sub

    Private Sub btnToRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToRef.Click
        Dim Axis As ODAGraph.eAxisType
        Try
            'Set the reference level on the active trace to the y position of the currently selected marker

            Select Case ODADisp.ActiveTrace.TraceLetter
                ' Trace A is scaled on the left y-axis and trace B on the right, so the axis
                ' picked here is the one whose labels are recalculated after the reference level
                ' changes.
                Case ODACommon.eTraceLetter.TraceA
                    Axis = ODAGraph.eAxisType.LeftYAxis
                Case ODACommon.eTraceLetter.TraceB
                    Axis = ODAGraph.eAxisType.RightYAxis
            End Select

            Select Case ODADisp.ActiveTrace.MarkerActive
                Case ODATrace.eMarkerName.Marker1
                    ' The reference level takes the marker's y value unchanged, so the marker sits
                    ' on the reference line afterwards.
                    ODADisp.ActiveTrace.ReferenceLevel = ODADisp.ActiveTrace.Marker1Y
                Case ODATrace.eMarkerName.Marker2
                    ODADisp.ActiveTrace.ReferenceLevel = ODADisp.ActiveTrace.Marker2Y
            End Select

            'force width recalc
            ODADisp.ActiveGraph.MyUIGraph.SetAxisLabelWidths(Axis, 0)

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Cannot move marker to ref level. Trace data was not available.", "Trace data was not available." & vbCrLf & ex.Message, True, False)
        End Try
    End Sub

    Private Sub btnZeroGD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZeroGD.Click

        Try
            'This routine is based on the code found in Accumulator.vb moveGDPosBdry(), and is implemented to account for when the marker is below the reference level.
            Dim Y() As Double
            Dim i As Integer
            Dim YMaxPos As Double

            ' YMaxPos is the active marker's group-delay value, used as the offset to subtract.
            Select Case ODADisp.ActiveTrace.MarkerActive
                Case ODATrace.eMarkerName.Marker1
                    YMaxPos = ODADisp.ActiveTrace.Marker1Y
                Case ODATrace.eMarkerName.Marker2
                    YMaxPos = ODADisp.ActiveTrace.Marker2Y
            End Select

            ' Only the raw GD data for the port the active trace shows is shifted.
            If ODADisp.ActiveTrace.Port = ODACommon.eODAPort.Port1 Then
                Y = InstServer.MeasState.MeasurementObj.Results.Port1.GD.RawData
            Else
                Y = InstServer.MeasState.MeasurementObj.Results.Port2.GD.RawData
            End If

            ' Each point has the marker's value subtracted; e.g. with the marker at 12.5, a point
            ' of 20 becomes 7.5 and the point at the marker becomes 0, which holds whether the
            ' marker is above or below the reference level.
            For i = 0 To UBound(Y)
                Y(i) = Y(i) - YMaxPos
            Next i

            ' The display is reloaded from the shifted data and the reference level set to 0, so
            ' the marker's point lands on the reference line.
            ODADisp.ReloadAll()
            ODADisp.ActiveTrace.ReferenceLevel = 0

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Cannot zero GD trace. Trace data was not available.", "Trace data was not available." & vbCrLf & ex.Message, True, False)
        End Try

    End Sub

    Private Sub cmbActiveMarker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbActiveMarker.SelectedIndexChanged
        Select Case cmbActiveMarker.SelectedIndex
            ' Any index other than 0 or 1 (such as -1 when nothing is selected) leaves the trace's
            ' active marker unchanged.
            Case 0
                ODADisp.ActiveTrace.MarkerActive = ODATrace.eMarkerName.Marker1
            Case 1
                ODADisp.ActiveTrace.MarkerActive = ODATrace.eMarkerName.Marker2
        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        MyBase.closePanel()
    End Sub

    Private Sub InitializeLinkLabels()
        Dim targetPanel As DisplayUI.PanelName

        targetPanel = DisplayUI.PanelName.dispMarkerSetup
        ' Each link spans its whole text and carries the target panel as its link data, which the
        ' shared click handler resolves into the panel to open.
        lnkSetup.Links.Add(0, lnkSetup.Text.Length, targetPanel)

        targetPanel = DisplayUI.PanelName.dispMarkerSearch
        lnkSearch.Links.Add(0, lnkSearch.Text.Length, targetPanel)
    End Sub

    Private Sub lnkAny_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetup.LinkClicked, lnkSearch.LinkClicked
        Try
            ' The panel is first set to noPanel, so the next assignment always changes
            ' CurrentPanel away from noPanel, even when the target panel is already the current
            ' one.
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
            UIManager.CurrentPanel = ODAPanel.GetDestinationPanelFromLinkLabel(sender)
        Catch ex As Exception
            ' Any failure is logged with the full exception text and the current panel stays as it
            ' was after the step that failed.
            InstServer.LogStatus(EventLogEntryType.Error, "Error following link", ex.ToString, True, True)
        End Try
    End Sub
End Class
