Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region " Graph Info and Toolbar "

    Public Sub InfoAreaUpdate()
        Dim lengthMode As String
        Dim value As Double

        If InstServer.MeasState.MeasurementObj.Settings.Length.LengthMode = ODALength.eLengthMode.modeSpecifiedLength Then
            lengthMode = "(specified)"
        Else
            lengthMode = "(measured)"
        End If

        ' No selection (-1) shows the same readout as the first entry.
        Select Case cmbInfoArea.SelectedIndex
            Case -1, 0
                lblInfoArea.Text = "Mod Bias: " & (InstServer.NormState.NormalizationObj.ModBiasVoltage.RawDataValue).ToString("#.00") & " V"

            Case 1
                'Only valid if length is measured with OTDR
                value = UIManager.DeviceLengthForCalculations(ODACommon.eODAPort.port1)
                ' A length of zero is shown as N/A.
                If value = 0 Then
                    lblInfoArea.Text = "Length-1: N/A"
                Else
                    lblInfoArea.Text = "Length-1: " & value.ToString("#0.000") & " m "
                End If

            Case 2
                'Only valid if length is measured with OTDR
                value = UIManager.DeviceLengthForCalculations(ODACommon.eODAPort.port2)
                If value = 0 Then
                    lblInfoArea.Text = "Length-2: N/A"
                Else
                    lblInfoArea.Text = "Length-2: " & value.ToString("#0.000") & " m "
                End If

            Case 3 'Mean DGD-1
                value = UIManager.MeanDGD1
                ' A mean DGD of zero or NaN counts as not available.
                If (value = 0) Or Double.IsNaN(value) Then
                    lblInfoArea.Text = "Mean DGD-1: N/A"
                Else
                    lblInfoArea.Text = "Mean DGD-1: " & value.ToString("#0.0000") & " ps"
                End If

            Case 4 'Mean DGD-2
                value = UIManager.MeanDGD2
                If (value = 0) Or Double.IsNaN(value) Then
                    lblInfoArea.Text = "Mean DGD-2: N/A"
                Else
                    lblInfoArea.Text = "Mean DGD-2: " & value.ToString("#0.0000") & " ps"
                End If

            Case 5 'PMD Port 1
                ' PMD is mean DGD divided by the square root of length in km. For example, 0.5 ps
                ' over 25000 m gives 0.5 / sqrt(25) = 0.1 ps/sqrt(km). Zero DGD with zero length
                ' gives 0/0 = NaN, and a negative length gives NaN from Sqrt; both show N/A.
                value = UIManager.MeanDGD1 / Math.Sqrt(UIManager.DeviceLengthForCalculations(ODACommon.eODAPort.port1) / 1000.0)
                If (value = 0) Or Double.IsNaN(value) Or Double.IsInfinity(value) Then
                    lblInfoArea.Text = "PMD-1: N/A"
                Else
                    lblInfoArea.Text = "PMD-1: " & value.ToString("#0.0000") & " ps/sqrt(km)"
                End If

            Case 6 'PMD Port 2
                value = UIManager.MeanDGD2 / Math.Sqrt(UIManager.DeviceLengthForCalculations(ODACommon.eODAPort.port2) / 1000.0)
                If (value = 0) Or Double.IsNaN(value) Or Double.IsInfinity(value) Then
                    lblInfoArea.Text = "PMD-2: N/A"
                Else
                    lblInfoArea.Text = "PMD-2: " & value.ToString("#0.0000") & " ps/sqrt(km)"
                End If

        End Select
    End Sub

    Private Sub cmbInfoArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInfoArea.SelectedIndexChanged
        Call InfoAreaUpdate()
    End Sub

    Private Sub lblInfoArea_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblInfoArea.MouseUp
        ' A left click on the label opens or closes the list, so the label works as the visible
        ' face of the combo box.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'handles the case where the list is dropped down and the left mouse button is pressed
            If cmbInfoArea.DroppedDown Then
                cmbInfoArea.DroppedDown = False
            Else
                cmbInfoArea.DroppedDown = True
            End If
        End If
    End Sub

    Private Sub InfoAreaVisible(ByVal bVisible As Boolean)
        ' Both are kept out of the tab order whether shown or hidden.
        lblInfoArea.TabStop = False
        cmbInfoArea.TabStop = False
        lblInfoArea.Visible = bVisible
        cmbInfoArea.Visible = bVisible
    End Sub

    Friend Sub BuildToolBar()
        Try

            FormatTBarButton(tbtnZoomX, "Click and drag the mouse to zoom in on a horizontal span.")
            FormatTBarButton(tbtnZoomY, "Click and drag the mouse to zoom in on a vertical span.")
            FormatTBarButton(tbtnAutoscale, "Autoscale selected trace." & vbNewLine & "Click the adjacent down arrow for more options.")
            FormatTBarButton(tbtnSelect, "Drag markers or select the current trace.")
            FormatTBarButton(tbtnZoomXY, "Click and drag the mouse to zoom in on a rectangular region.")
            FormatTBarButton(tbtnPan, "Click and drag the mouse to pan throughout the graticule.")
            FormatTBarButton(tbtnStart, "Begin measurement")
            FormatTBarButton(tbtnStop, "Cancel measurement")
            FormatTBarButton(tbtnRepeat, "Toggle continuous sweep")


            'Handle the Autoscale Button by removing the standard toolbar button popup
            'and providing a context menu to select autoscale options.
            '-Autoscale Selected Trace
            '-Autoscale Selected Graph
            '-Autoscale All Graphs
            '-Autoscale During Measurement (checkbox)
            Dim hndlr As New EventHandler(AddressOf AutoscaleContextMenu_Click)
            Dim tmp As New MenuItem("Autoscale Selected Trace", hndlr)
            Dim mnuAutscaleSelGraph As New MenuItem("Autoscale Selected Graph", hndlr)
            Dim mnuAutscaleAllGraphs As New MenuItem("Autoscale All Graphs", hndlr)
            ' A caption of "-" makes a separator. It shares the handler but matches no Case there.
            Dim mnuAutoscaleFuture As New MenuItem("-", hndlr)
            Dim mnuAutoscaleDuringMeasure As New MenuItem("Autoscale During Measurement", hndlr)

            ' The check mark starts from the display setting, not from the checkbox.
            mnuAutoscaleDuringMeasure.Checked = ODADisp.AutoscaleDuringMeasurement 'Tagged Value

            mnuAutoscale.MenuItems.Add(tmp)
            mnuAutoscale.MenuItems.Add(mnuAutscaleSelGraph)
            mnuAutoscale.MenuItems.Add(mnuAutscaleAllGraphs)
            mnuAutoscale.MenuItems.Add(mnuAutoscaleFuture)
            mnuAutoscale.MenuItems.Add(mnuAutoscaleDuringMeasure)
            tbtnAutoscale.DropDownMenu = mnuAutoscale

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            ' The original exception is written only to the console. The caller gets a new
            ' exception with no inner exception.
            Throw New ApplicationException("Graph Toolbar failed to load")
        End Try
    End Sub

    Private Sub FormatTBarButton(ByRef btn As ToolBarButton, ByVal TipText As String)
        btn.ToolTipText = TipText
    End Sub

    ''' <summary>
    ''' Unpushed images use even indexes 2 to 10. The pushed image of each button is one higher, as
    ''' set in ToolBar1_ButtonClick.
    ''' </summary>
    Private Sub ClearCursorMode()
        If tbtnSelect.Pushed Then
            tbtnSelect.Pushed = False
            tbtnSelect.ImageIndex = 2
        End If
        If tbtnZoomXY.Pushed Then
            tbtnZoomXY.Pushed = False
            tbtnZoomXY.ImageIndex = 4
        End If
        If tbtnZoomX.Pushed Then
            tbtnZoomX.Pushed = False
            tbtnZoomX.ImageIndex = 6
        End If
        If tbtnZoomY.Pushed Then
            tbtnZoomY.Pushed = False
            tbtnZoomY.ImageIndex = 8
        End If
        If tbtnPan.Pushed Then
            tbtnPan.Pushed = False
            tbtnPan.ImageIndex = 10
        End If
    End Sub

    Public Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are matched by their current ImageIndex, and the first matching Case wins. Every
        ' button must therefore keep a distinct index at all times, across both its pushed and
        ' unpushed images.
        Select Case e.Button.ImageIndex
            Case tbtnAutoscale.ImageIndex
                Dim axis As ODAGraph.eAxisType
                ' Even trace numbers use the left Y axis and odd ones the right. The X axis is
                ' autoscaled either way.
                If ODADisp.CurrentTrace Mod 2 = 0 Then
                    axis = ODAGraph.eAxisType.LeftYAxis
                Else
                    axis = ODAGraph.eAxisType.RightYAxis
                End If
                ODADisp.ActiveGraph.Autoscale(axis)
                ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.XAxis)

            Case tbtnSelect.ImageIndex
                Call ClearCursorMode()
                e.Button.ImageIndex = 3
                e.Button.Pushed = True
                Call UIManager.SetGraphDragMode(ucODAGraph.enumDragMode.SelectTrace)

            Case tbtnZoomXY.ImageIndex
                Call ClearCursorMode()
                e.Button.ImageIndex = 5
                e.Button.Pushed = True
                Call UIManager.SetGraphDragMode(ucODAGraph.enumDragMode.ZoomXY)

            Case tbtnZoomX.ImageIndex
                Call ClearCursorMode()
                e.Button.ImageIndex = 7
                e.Button.Pushed = True
                Call UIManager.SetGraphDragMode(ucODAGraph.enumDragMode.ZoomX)

            Case tbtnZoomY.ImageIndex
                Call ClearCursorMode()
                e.Button.ImageIndex = 9
                e.Button.Pushed = True
                Call UIManager.SetGraphDragMode(ucODAGraph.enumDragMode.ZoomY)

            Case tbtnPan.ImageIndex
                Call ClearCursorMode()
                e.Button.ImageIndex = 11
                e.Button.Pushed = True
                Call UIManager.SetGraphDragMode(ucODAGraph.enumDragMode.Pan)

            Case tbtnStart.ImageIndex
                Call UIManager.AnnounceButtonPress(60)

            Case tbtnStop.ImageIndex
                Call UIManager.AnnounceButtonPress(61)

            Case tbtnRepeat.ImageIndex
                Call RefreshToolbarTriggerButton(True)

        End Select
    End Sub

    Public Sub CycleCursorModes(ByVal Forward As Boolean)
        Dim tmp As ToolBarButton
        If Forward Then
            ' Forward order is Select, ZoomXY, ZoomX, ZoomY, Pan, then back to Select. The
            ' backward order is the reverse.
            If tbtnSelect.Pushed Then
                tmp = tbtnZoomXY
            ElseIf tbtnZoomXY.Pushed Then
                tmp = tbtnZoomX
            ElseIf tbtnZoomX.Pushed Then
                tmp = tbtnZoomY
            ElseIf tbtnZoomY.Pushed Then
                tmp = tbtnPan
            ElseIf tbtnPan.Pushed Then
                tmp = tbtnSelect
            End If
        Else
            If tbtnSelect.Pushed Then
                tmp = tbtnPan
            ElseIf tbtnZoomXY.Pushed Then
                tmp = tbtnSelect
            ElseIf tbtnZoomX.Pushed Then
                tmp = tbtnZoomXY
            ElseIf tbtnZoomY.Pushed Then
                tmp = tbtnZoomX
            ElseIf tbtnPan.Pushed Then
                tmp = tbtnZoomY
            End If
        End If
        ' Going through the click handler keeps the button image, the pushed state and the graph
        ' drag mode in step. A cursor-mode button is expected to be pushed already.
        ToolBar1_ButtonClick(tmp, New ToolBarButtonClickEventArgs(tmp))
    End Sub

    Private Sub AutoscaleContextMenu_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim m As MenuItem = DirectCast(sender, MenuItem)
        Dim prevState As Boolean
        Dim tempTrace As ODACommon.eTraceLetter

        ' Dispatch is by caption, so these strings must match the captions given in BuildToolBar.
        Select Case m.Text
            Case "Autoscale Selected Trace"
                ' Trace A maps to the left Y axis and B to the right. For any other letter only
                ' the X axis is autoscaled.
                Select Case ODADisp.ActiveTrace.TraceLetter
                    Case ODACommon.eTraceLetter.A
                        Call ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
                    Case ODACommon.eTraceLetter.B
                        Call ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
                End Select
                Call ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.XAxis)

            Case "Autoscale Selected Graph"
                Call ODADisp.ActiveGraph.Autoscale()

            Case "Autoscale All Graphs"
                ' This assumes four graphs indexed 0 to 3.
                Call ODADisp(0).Autoscale()
                Call ODADisp(1).Autoscale()
                Call ODADisp(2).Autoscale()
                Call ODADisp(3).Autoscale()

            Case "Autoscale During Measurement"
                'toggle the menu checked setting
                If pnlRightSide.Enabled = False Then
                    prevState = True
                    pnlRightSide.Enabled = True
                    UcAutoscale1.Enabled = True
                    pnlGraph.Enabled = True
                    UcAutoscale1.chkAfterNewData.Enabled = True
                End If

                ' Sync the checkbox to the variable first so the inverted assignment below is
                ' always a real change. Setting Checked to its current value raises no
                ' CheckedChanged.
                If UcAutoscale1.chkAfterNewData.Checked <> ODADisp.AutoscaleDuringMeasurement Then UcAutoscale1.chkAfterNewData.Checked = ODADisp.AutoscaleDuringMeasurement         'Change so that checkbox and variable mirror each other.
                UcAutoscale1.chkAfterNewData.Checked = Not (ODADisp.AutoscaleDuringMeasurement)
                If prevState = True Then pnlRightSide.Enabled = False
        End Select
    End Sub

    Public Sub ToggleAutoscaleDuringMeasurement(ByVal Checked As Boolean)
        Try
            ' This relies on the add order in BuildToolBar, where the item is fifth. The Text
            ' check catches a reordered menu, and an out-of-range index is caught and logged.
            Dim tmp As MenuItem = mnuAutoscale.MenuItems(4)
            If tmp.Text = "Autoscale During Measurement" Then
                tmp.Checked = Checked
            Else
                InstServer.LogStatus(EventLogEntryType.Error, "Menu Item: Autoscale during measurement has an invalid index", "", True, True)
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Menu Item: Autoscale during measurement has an invalid index", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' With Toggle True, switch between Repeat and Single first. The button image (17 for Repeat,
    ''' 16 for Single) and the radio buttons then follow the resulting type.
    ''' </summary>
    Public Sub RefreshToolbarTriggerButton(ByVal Toggle As Boolean)
        Dim trigger As ODATriggerMode = InstServer.MeasState.MeasurementObj.Settings.TriggerModeParams

        'handles the button's behavior on the toolbar
        If Toggle Then
            If trigger.TriggerType = ODACommon.eTriggerType.Repeat Then
                trigger.TriggerType = ODACommon.eTriggerType.Single
            Else
                trigger.TriggerType = ODACommon.eTriggerType.Repeat
            End If
        End If

        If trigger.TriggerType = ODACommon.eTriggerType.Repeat Then
            tbtnRepeat.Pushed = True
            tbtnRepeat.ImageIndex = 17
            UcTrigger1.radRepeat.Checked = True
        Else
            tbtnRepeat.Pushed = False
            tbtnRepeat.ImageIndex = 16
            UcTrigger1.radSingle.Checked = True
        End If

        trigger = Nothing
    End Sub

#End Region

#Region " UI State Machine "


    '*******************************************************************************
    ' Summary : Updates the form so to reflect that a measurement is running
    ' Remarks : Disables appropriate controls, menu items, and toolbar buttons
    ' Inputs : None
    '*******************************************************************************
    Public Sub ModeMeasurementInProgress(Optional ByVal AllowAbort As Boolean = True, Optional ByVal ResetProgressBar As Boolean = True)
        ' The form is activated only when no form of the application is active.
        If Form.ActiveForm Is Nothing Then Me.Activate()

        'Update the display if necessary
        UcNormalizationViewer1.ChangeMode(ucNormalizationViewer.eNormViewerMode.Busy)
        ' The normalization viewer, length setup and power/phase monitor panels stay open during a
        ' measurement. Every other panel is closed.
        Select Case UIManager.CurrentPanel
            Case DisplayUI.PanelName.utilNormViewer
            Case DisplayUI.PanelName.setupLength
            Case DisplayUI.PanelName.utilPowerPhaseMonitor
            Case Else
                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
        End Select

        'De-activate most controls
        Cursor = Cursors.AppStarting
        If ResetProgressBar Then MainForm.UcStatusRow1.ShowProgressBar()
        ' Disable every top-level control first, then re-enable the few that stay usable during a
        ' measurement. Reversing this order would disable them again.
        AllMainFormControlsEnable(False)
        UpdateMenuItemState()

        'Allow these controls to be enabled
        UcStatusRow1.Enabled = True
        ToolBar1.Enabled = True
        tbtnStop.Enabled = AllowAbort
        tbtnStart.Enabled = False
        tbtnStop.ImageIndex = 14
        tbtnStart.ImageIndex = 13
        UcODAGraph1.Enabled = True
        UcODAGraph2.Enabled = True
        UcODAGraph3.Enabled = True
        UcODAGraph4.Enabled = True
        pnlGraph.Enabled = True
        cmbInfoArea.Enabled = True
        lblInfoArea.Enabled = True
        pnlRemoted.Enabled = True

        ' These two monitoring panels live in the right-side panel, which was disabled above, so
        ' it is re-enabled for them.
        If UIManager.CurrentPanel = DisplayUI.PanelName.utilNormViewer Or UIManager.CurrentPanel = DisplayUI.PanelName.utilPowerPhaseMonitor Then
            pnlRightSide.Enabled = True
        End If
        UcStatusRow1.StatusBarUpdateLocks()
    End Sub


    '*******************************************************************************
    ' Summary : Updates the form so to reflect that the measurement engine is idle
    ' Remarks : Enables appropriate controls, menu items, and toolbar buttons
    ' Inputs : None
    '*******************************************************************************
    Public Sub ModeIdle()
        ' Any exception here is swallowed, so a partial switch to idle is not reported.
        Try
            If Form.ActiveForm Is Nothing Then Me.Activate()

            'Update the display if necessary
            UcNormalizationViewer1.ChangeMode(ucNormalizationViewer.eNormViewerMode.Idle)

            'Only want to re-enable the controls if we've transitioned over from "remote" status
            'and if we're not remote, we can just continue on
            Cursor = Cursors.Arrow
            ' In Remote state the controls stay disabled until ModeLocal runs.
            If UIManager.GUIState <> DisplayUI.eGUIState.Remote Then
                AllMainFormControlsEnable(True)
            End If
            UpdateMenuItemState()
            UcStatusRow1.StatusBarUpdateLocks()
            tbtnStop.Enabled = False
            tbtnStart.Enabled = True
            tbtnStop.ImageIndex = 15
            tbtnStart.ImageIndex = 12
            pnlGraph.Focus() 'Prevents the trigger buttons from appearing to have focus

        Catch ex As Exception
        End Try
    End Sub
    Public Sub ModeBusyNotAbortable()
        'Not too sure what to do here.  For now, I say that everything disables

        Try
            Cursor = Cursors.WaitCursor
            AllMainFormControlsEnable(False)
            UpdateMenuItemState()

            'Allow these controls to be enabled
            UcStatusRow1.Enabled = True
            UcStatusRow1.StatusBarUpdateLocks()

        Catch ex As Exception
            Console.WriteLine("Tried to go into modeInitializing before form is loaded: " + ex.ToString)
        End Try
    End Sub

    Public Sub ModeLocal()
        Try
            UcPortMonitor1.Enabled = True

            Dim tempstate As ODACommon.enumEngineState

            'determine if power and phase monitor is currently running; if yes, simply un-throttle the server
            If UIManager.CurrentPanel = DisplayUI.PanelName.utilPowerPhaseMonitor Then
                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
                InstServer.Abort()
                ' Poll every 50 ms while pumping messages until the abort has taken effect. Then
                ' re-enter, and this branch is skipped because the panel is now noPanel.
                While InstServer.EngineState = ODACommon.enumEngineState.eMeasuring
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                End While

                ModeLocal()
                Exit Sub

            End If

            'if we are here, the power and phase monitor is not running
            If UIManager.CurrentPanel <> DisplayUI.PanelName.noPanel Then
                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel    '<<< This will be the default panel during startup
            End If

            'Now the form is re-enabled
            Select Case InstServer.EngineState
                Case ODACommon.enumEngineState.eInitializing, ODACommon.enumEngineState.eNormalizing
                    ModeBusyNotAbortable()
                Case ODACommon.enumEngineState.eIdle
                    ModeIdle()
                Case ODACommon.enumEngineState.eMeasuring
                    ' Passing False keeps the progress bar of a measurement that is already
                    ' running.
                    ModeMeasurementInProgress(True, False)
            End Select

            'Get the non-dimmed GUI controls back on the form
            pnlRemoted.Visible = False
            pnlRemoted.Dock = DockStyle.None

            'The titlebar MUST come after the paneling switch so that the Menu exists
            ShowTitleBar()

            'Set the value of the Mini-Triggering Button (on the toolbar)
            RefreshToolbarTriggerButton(False)

            'Show combobox and button in tab bar
            cmbInfoArea.Visible = True
            lblInfoArea.Visible = True

        Catch ex As Exception
            Throw New ApplicationException(ex.Message, ex)
        End Try
    End Sub
    Public Sub ModeRemote(ByVal ComputerName As String)    '<<< Notice no ModeRemote as this is a flow-through state called each time
        'determine if power and phase monitor is currently running; if yes, simply un-throttle the server

        Select Case UIManager.GetPanelType(UIManager.CurrentPanel)
            Case DisplayUI.eGUIState.Local_FullPanel
                ' Any full panel other than the power and phase monitor is closed, and the method
                ' runs again with the panel cleared. The power and phase monitor stays open and
                ' falls through.
                If UIManager.CurrentPanel <> DisplayUI.PanelName.utilPowerPhaseMonitor Then
                    UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
                    'Now handling the remote case
                    ModeRemote(ComputerName) 'so the server will de-throttle
                    Exit Sub
                End If
            Case DisplayUI.eGUIState.Local_NoPanel, DisplayUI.eGUIState.Local_SidePanel
                UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
                UpdateMenuItemState()
        End Select

        'First, put up the red label to the computer name and display it.
        pnlRemoted.Dock = DockStyle.Top
        ' A Top-docked control at the back of the z-order is docked first, so the banner takes the
        ' topmost strip. Giving it the toolbar's height fills the toolbar's place, since the
        ' toolbar is hidden below.
        pnlRemoted.SendToBack()
        pnlRemoted.Height = ToolBar1.Height
        lblRemoteComputer.Text = ComputerName
        pnlRemoted.Visible = True

        'Then, disable everything.
        ToolBar1.Visible = False
        cmbInfoArea.Visible = False
        lblInfoArea.Visible = False
        UcPortMonitor1.Enabled = False
        UcStatusRow1.Enabled = False
    End Sub
    Public Sub CleanUpAfterFullScreenPanel()
        With MainForm
            'Sometimes, due to the way the menu shows up, when you switch from Local to Remote,
            'you loose the titlebar because it was hidden during full screen graphing.  If the user takes
            'remote control of the window in the tiny fraction of seconds when the window is full screen
            'the titlebar will be hidden and the remote computer name infomration will not show up.  The
            'following line prevents that.
            If UIManager.GUIState <> DisplayUI.eGUIState.Remote Then .ShowTitleBar()
            .ResizeGraphPanel()
        End With
    End Sub
    Private Sub ForceFullScreenWindow()
        'Call this whenever a measurement is completed.  It centers the window and resizes
        'it to its biggest possible size.  This is so the window is put back in good
        'condition after it was full screen or it being remote.
        Me.Location = New Point(0, 0)
        ' This uses the working area of the screen containing the origin, which leaves out the
        ' taskbar.
        Dim screenSize As Rectangle = Screen.GetWorkingArea(New Point(0, 0))
        Me.Size = New Size(screenSize.Width, screenSize.Height)
    End Sub
    Private Sub AllMainFormControlsEnable(ByVal bEnabled As Boolean)
        Dim o As Control

        ' Only direct children are set; nested controls follow their disabled parent.
        For Each o In Controls
            o.Enabled = bEnabled
        Next

        'Reset the ones that should NOT be disabled to enabled
        BtnLocal.Enabled = True 'On the Remote Dialog
        pnlRemoted.Enabled = True

    End Sub
    Private Sub UpdateMenuItemState()
        If Menu Is Nothing Then Exit Sub 'It has NOT been created yet.

        ' In Remote state only System and the Local item beneath it stay usable.
        If UIManager.GUIState = DisplayUI.eGUIState.Remote Then
            AllMenuItemEnable(False, Menu.MenuItems)
            ' System is enabled alone with its submenu still disabled, and only Local inside it is
            ' then re-enabled.
            SelectiveMenuItemEnable("S&ystem", True, Menu.MenuItems, False)
            SelectiveMenuItemEnable("&Local", True, Menu.MenuItems)
        Else
            Select Case InstServer.EngineState
                Case ODACommon.enumEngineState.eIdle
                    AllMenuItemEnable(True, Menu.MenuItems)
                    SelectiveMenuItemEnable("&Local", False, Menu.MenuItems)
                    SelectiveMenuItemEnable("&Cancel Measurement", False, Menu.MenuItems)

                Case ODACommon.enumEngineState.eInitializing, ODACommon.enumEngineState.eNormalizing
                    AllMenuItemEnable(False, Menu.MenuItems)
                    ' While initializing or normalizing, only File and Exit stay enabled.
                    SelectiveMenuItemEnable("&File", True, Menu.MenuItems, False)
                    SelectiveMenuItemEnable("E&xit", True, Menu.MenuItems)

                Case ODACommon.enumEngineState.eMeasuring
                    AllMenuItemEnable(False, Menu.MenuItems)
                    ' During a measurement, Measure is opened non-recursively so that only Cancel
                    ' Measurement under it is enabled. Navigation is enabled with all its
                    ' sub-items.
                    SelectiveMenuItemEnable("&Measure", True, Menu.MenuItems, False)
                    SelectiveMenuItemEnable("&Cancel Measurement", True, Menu.MenuItems)
                    SelectiveMenuItemEnable("&Navigation", True, Menu.MenuItems)

            End Select
        End If
    End Sub
    Private Sub AllMenuItemEnable(ByVal bEnabled As Boolean, ByVal items As Menu.MenuItemCollection)
        Dim item As MenuItem

        For Each item In items
            item.Enabled = bEnabled

            'If this item has sub-items then let's recursively enable/disable those as well.
            If item.MenuItems.Count > 0 Then
                AllMenuItemEnable(bEnabled, item.MenuItems)
            End If
        Next
    End Sub
    Private Sub SelectiveMenuItemEnable(ByVal ItemText As String, ByVal IsEnabled As Boolean, ByVal MenuToSearch As Menu.MenuItemCollection, Optional ByVal bRecursive As Boolean = True)
        Dim item As MenuItem

        For Each item In MenuToSearch
            If item.Text = ItemText Then
                item.Enabled = IsEnabled

                'If this item has sub-items then let's recursively enable/disable those as well.
                If item.MenuItems.Count > 0 And bRecursive Then AllMenuItemEnable(IsEnabled, item.MenuItems)
                Exit For
            End If

            'If this item has sub-items then let's recursively search for the Menu Item.
            If item.MenuItems.Count > 0 And bRecursive Then SelectiveMenuItemEnable(ItemText, IsEnabled, item.MenuItems)
        Next

    End Sub


#End Region

#Region " Status Display "

    '*******************************************************************************
    ' Summary : Logs a status message to the UI and sends an update to the
    '           SplashScreen form if it is still in view
    ' Remarks : All messages are assumed to be global in nature
    ' Inputs : MessageType     - Type of message (Warning, Error, etc.)
    '          Summary         - Summary information
    '          Details         - Detailed information (errors, stack message)
    '          AttentionBlink  - Tells the event log to blink tab
    '*******************************************************************************
    Public Sub LogStatusToUI(ByVal MessageType As EventLogEntryType, _
                           ByVal Summary As String, _
                           ByVal Details As String, _
                           ByVal AttentionBlink As Boolean, _
                           ByVal WindowEventLog As Boolean)

        Call UcStatusRow1.LogStatus(MessageType, Summary, Details, AttentionBlink, WindowEventLog)
        ' The splash screen gets only the summary, not the details.
        If SplashSceen IsNot Nothing Then SplashSceen.DisplayStatusMessage(Summary)
    End Sub


    '*******************************************************************************
    ' Summary : Returns an index into an image list based on the event log type
    ' Remarks :
    ' Inputs : MessageType     - Type of message (Warning, Error, etc.)
    ' Outputs :
    '*******************************************************************************
    Public Function ConvertMessageTypeToImageIndex(ByVal MessageType As EventLogEntryType) As Integer
        ' These are indexes into the status image list. Any type other than Error or Warning uses
        ' 0.
        Select Case MessageType
            Case EventLogEntryType.Error
                Return 2
            Case EventLogEntryType.Warning
                Return 1
            Case EventLogEntryType.Information
                Return 0
            Case Else
                Return 0
        End Select
    End Function

#End Region

#Region "Directory History for File Save Dialogs "

    Public Sub FsUpdateLastUsedFolder(ByVal strPath As String)
        'Updates the collection of last used directories.
        Dim strTemp As String

        ' The history key is the path root with its backslashes removed, so "C:\Data\Run1" has the
        ' key "C:". This keeps one entry per root, and a newer path replaces the older one for the
        ' same root.
        strTemp = IO.Path.GetPathRoot(strPath)
        strTemp = strTemp.Replace("\", "")

        Try
            'Remove the entry from the collection of previously used folders, if present

            Try
                ' The error raised when no entry has this key is ignored. Removing first means the
                ' Add below does not meet an existing key, and the entry moves to the end.
                colRecentDirectories.Remove(strTemp)
            Catch ex As Exception
                'Do nothing, just supress it.
            End Try

            'Add the new previously used folder
            colRecentDirectories.Add(strPath, strTemp)

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, _
                                 "Failed to store entry in directory history", _
                                 ex.ToString(), False, True)
        End Try
    End Sub

#End Region

End Class
