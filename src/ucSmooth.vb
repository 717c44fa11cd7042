' Lets the user choose and tune a smoothing algorithm for the active trace, and keeps the trace's
' display mode and the panel's up/down navigation in step with the controls. On Load the combo box
' is filled with each library entry's ShortName, and the navigation ring is built in
' ControlNavigator, keyed by control Name. SettingsLoad calls LoadNewTraceSettings, which selects
' the trace's stored algorithm, sets the slider and the check boxes, and so fires the change
' handlers. ChangeAlgorithm shows or hides the slider, and UpdateParameterValue pushes the slider
' position into the chosen algorithm. Later calls Remove then re-Add ControlNavigator keys, so the
' map built on Load must exist before any of them run.
Partial Public Class ucSmooth
    Inherits ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub ucSmooth_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Skips the instrument-server and library access when the panel is hosted by the designer.
        If Me.DesignMode Then Exit Sub

        Try

            AddFrontPanelNavigation()

            'Init screen
            Title = "Smoothing"

            'Load current smoothing library into combo box
            cmbAlgorithm.Items.Clear()
            ' Inner Try so a failure while reading the library is only logged, and the panel still
            ' opens with an empty combo box.
            Try
                Dim SD As Object 'uses late binding
                ' Other code looks entries up with colSmoothLibrary.Item(SelectedItem) and stores
                ' settings by combo index. That only works if the library is keyed by ShortName
                ' and the combo order matches the library's enumeration order.
                For Each SD In InstServer.colSmoothLibrary
                    cmbAlgorithm.Items.Add(SD.ShortName)
                Next
            Catch ex As Exception
                InstServer.LogStatus(ex.ToString, EventLogEntryType.Error)
            End Try

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try


    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    Private Sub chkOrigTrace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOrigTrace.CheckedChanged
        UpdateChkOrigTrace()
    End Sub

    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        UpdateChkEnabled()
    End Sub

    Private Sub cmbAlgorithm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAlgorithm.SelectedIndexChanged
        ChangeAlgorithm()
    End Sub

    Private Sub TBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBar1.ValueChanged
        UpdateParameterValue()
    End Sub

    ''' <summary>
    ''' Builds a circular up/down order: chkEnabled, cmbAlgorithm, TBar1, chkOrigTrace, btnClose,
    ''' then back to chkEnabled. Left and Right are empty, and each entry is keyed by the control's
    ''' Name.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        'Connect controls for front panel navigation
        ControlNavigator = New Collection
        Dim NavMap As ControlMap
        NavMap.Up = btnClose
        NavMap.Down = cmbAlgorithm
        NavMap.Left = Nothing
        NavMap.Right = Nothing
        ControlNavigator.Add(NavMap, chkEnabled.Name)

        NavMap.Up = chkEnabled
        NavMap.Down = TBar1
        NavMap.Left = Nothing
        NavMap.Right = Nothing
        ControlNavigator.Add(NavMap, cmbAlgorithm.Name)

        NavMap.Up = cmbAlgorithm
        NavMap.Down = chkOrigTrace
        NavMap.Left = Nothing
        NavMap.Right = Nothing
        ControlNavigator.Add(NavMap, TBar1.Name)

        NavMap.Up = TBar1
        NavMap.Down = btnClose
        NavMap.Left = Nothing
        NavMap.Right = Nothing
        ControlNavigator.Add(NavMap, chkOrigTrace.Name)

        NavMap.Up = chkOrigTrace
        NavMap.Down = chkEnabled
        NavMap.Left = Nothing
        NavMap.Right = Nothing
        ControlNavigator.Add(NavMap, btnClose.Name)

    End Sub

    Private Sub LoadNewTraceSettings()

        'Can't load Smooth until smoothing library has been loaded
        Try
            ' An empty CurrentSmooth means the trace has no algorithm yet, so the first entry is
            ' chosen and stored. With an empty combo, SelectedIndex = 0 throws, and the catch
            ' reports that no algorithms exist. A selection change also fires ChangeAlgorithm.
            If ODADisp.ActiveTrace.CurrentSmooth = "" Then
                cmbAlgorithm.SelectedIndex = 0
                ODADisp.ActiveTrace.CurrentSmooth = cmbAlgorithm.SelectedItem
            Else
                cmbAlgorithm.SelectedItem = ODADisp.ActiveTrace.CurrentSmooth

            End If
        Catch ex As Exception
            SendErrorToUI("No smoothing algorithms exist", EventLogEntryType.Warning, True)

        End Try

        Try
            ' Runs after the selection has already fired ChangeAlgorithm, so the stored value
            ' replaces whatever that set. A changed Value fires UpdateParameterValue, and an
            ' out-of-range value throws and is ignored.
            TBar1.Value = ODADisp.ActiveTrace.alSettingsSmooth(ODADisp.ActiveTrace.CurrentSmoothIndex)
        Catch ex As Exception
            'Do nothing, it will get assigned default value with SmoothAlgorithnChange
        End Try

        'Set options based on trace mode for current trace
        Dim PrevMode As ODATrace.eTraceMode = ODADisp.ActiveTrace.TraceMode
        ' Each Checked change fires its handler, which rewrites TraceMode while this block runs,
        ' which is why PrevMode is captured first. Modes not listed here leave both boxes as they
        ' were.
        Select Case ODADisp.ActiveTrace.TraceMode
            Case ODATrace.eTraceMode.ActualSmooth
                chkEnabled.Checked = True
                chkOrigTrace.Checked = False
            Case ODATrace.eTraceMode.Smooth
                chkEnabled.Checked = True
                chkOrigTrace.Checked = True
            Case ODATrace.eTraceMode.Actual
                chkOrigTrace.Checked = False
                chkEnabled.Checked = False
            Case ODATrace.eTraceMode.ActualCurveFit
                chkOrigTrace.Checked = False
                chkEnabled.Checked = False
            Case ODATrace.eTraceMode.CurveFit
                chkOrigTrace.Checked = True
                chkEnabled.Checked = False
        End Select

        ' Runs even when no Checked value changed, so TraceMode and navigation always follow the
        ' boxes. With smoothing unchecked this sets TraceMode to Actual, and a curve-fit mode the
        ' trace had is put back afterwards.
        UpdateChkEnabled() 'puts enable and disable values in control navigator
        If PrevMode = ODATrace.eTraceMode.ActualCurveFit OrElse PrevMode = ODATrace.eTraceMode.CurveFit Then
            ODADisp.ActiveTrace.TraceMode = PrevMode
            ' A second refresh is needed because UpdateChkEnabled has already redrawn the trace in
            ' Actual mode.
            ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
        End If


    End Sub

    Private Sub ChangeAlgorithm()
        'uses reflections to load in smoothing algorithms

        Console.WriteLine("index change: " & cmbAlgorithm.SelectedItem)
        Console.WriteLine("smooth type: " & InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).GetType().ToString)
        Console.WriteLine("smooth interface: " & InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).GetType.GetInterfaces(0).ToString)

        ' The entry is found by the combo text, so every later lookup here depends on SelectedItem
        ' being a library key.
        lblDesc.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).description

        Dim strInterface As String
        ' Only the first interface the algorithm's type reports is checked. A plain smoothing
        ' interface hides the slider, the slider interface sets it up, and any other name leaves
        ' the slider as it was.
        strInterface = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).GetType.GetInterfaces(0).ToString
        If strInterface = "Agilent.RALVITRA.Ag86038x.PostProcessingInterfaces.ISmooth" Then DisplayTrackBar1(False)
        If strInterface = "Agilent.RALVITRA.Ag86038x.PostProcessingInterfaces.ISmoothSlider" Then
            Try
                'Adjust range
                TBar1.Minimum = 0
                ' With SliderStepCount = 10, for example, the slider has 11 positions, 0 through
                ' 10.
                TBar1.Maximum = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).SliderStepCount

                'Load current settings
                Try
                    ' alSettingsSmooth holds one saved slider position per algorithm, indexed in
                    ' combo order. If the value does not change, ValueChanged does not fire, so
                    ' the algorithm's SliderValue is not pushed from here.
                    TBar1.Value = ODADisp.ActiveTrace.alSettingsSmooth(cmbAlgorithm.SelectedIndex)
                Catch ex As Exception
                    InstServer.LogStatus(EventLogEntryType.Error, "Error getting smooth parameter value: " & ex.Message, ex.StackTrace, False, False)
                End Try
                lblTBar1.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).ParameterLabel  'Get new smooth 2 tracebar label

                'Enable slider
                TBar1.SmallChange = 1
                TBar1.LargeChange = 2
                TBar1.AutoSize = True
                DisplayTrackBar1(True)

            Catch ex As Exception
                'we tried to access trackbar, but smooth slider wasn't available
                Console.Write(ex.ToString)
                ' Any failure during slider setup leaves the slider hidden instead of showing a
                ' half-configured control.
                DisplayTrackBar1(False)

            End Try
        End If

        ' Saved on the trace so LoadNewTraceSettings can restore this selection the next time the
        ' panel loads.
        ODADisp.ActiveTrace.CurrentSmooth = cmbAlgorithm.SelectedItem

        ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)

    End Sub

    Private Sub UpdateParameterValue()
        Try
            ' The algorithm turns the slider step into its real parameter, which is read back
            ' through ParameterValue for display. The label is refreshed too, since it can depend
            ' on the value.
            InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).SliderValue = TBar1.Value
            lblTBar1Value.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).ParameterValue
            lblTBar1.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).ParameterLabel

            'Save parameter in list:
            Try
                ' Index errors of the ArgumentException kind are logged, and the graph is still
                ' refreshed. Every other failure, including having no algorithm selected, falls to
                ' the bare Catch below and is ignored.
                ODADisp.ActiveTrace.alSettingsSmooth.Item(cmbAlgorithm.SelectedIndex) = TBar1.Value
            Catch ex As ArgumentException
                InstServer.LogStatus(EventLogEntryType.Error, "Smooth Error updating parameter value: " & ex.Message, ex.StackTrace, False, False)
            End Try

            ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)

        Catch 'no smooths are loaded

        End Try

    End Sub

    Private Sub UpdateChkEnabled()
        ' Smoothing on with the original trace gives Smooth, smoothing on alone gives
        ' ActualSmooth, and smoothing off gives Actual.
        If chkEnabled.Checked Then
            DisplaySmoothOptions(True)
            If chkOrigTrace.Checked Then
                ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.Smooth
            Else
                ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.ActualSmooth
            End If
            ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
        Else
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.Actual
            DisplaySmoothOptions(False)
            ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
        End If

        'Update Smooth notices
        Dim myGraph As ucODAGraph = ODADisp.ActiveGraph.MyUIGraph
        ' Repaints a 50 by 20 area centred at the top of the graph, where the smoothing notice is
        ' drawn. With a graph 600 wide, x is 275.
        Dim rectNotice As New Rectangle(ODADisp.ActiveGraph.MyUIGraph.Width / 2 - 25, 0, 50, 20)
        myGraph.Invalidate(rectNotice)


    End Sub

    Private Sub UpdateChkOrigTrace()
        ' chkOrigTrace is disabled while smoothing is off, so a user click only reaches here with
        ' smoothing on. The changes LoadNewTraceSettings makes to the boxes can still reach the
        ' Else, and UpdateChkEnabled then corrects the mode.
        If chkOrigTrace.Checked And chkEnabled.Checked Then
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.Smooth
        Else
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.ActualSmooth
        End If
        ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
    End Sub

    ''' <summary>
    ''' Visibility and navigation change together, so the front-panel keys never land on a hidden
    ''' slider.
    ''' </summary>
    Private Sub DisplayTrackBar1(Optional ByVal Visible As Boolean = True)
        TBar1.Visible = Visible
        lblTBar1.Visible = Visible
        lblTBar1Value.Visible = Visible

        'Update Navigation
        Dim NavMap As ControlMap

        ' When shown, cmbAlgorithm and chkOrigTrace both point at TBar1. When hidden, they point
        ' at each other, and TBar1's own entry is left unchanged. A Collection key cannot be
        ' replaced in place, so each entry is removed and added again, and the key must already
        ' exist.
        If Visible = True Then
            TBar1.Visible = True
            lblTBar1.Visible = True
            lblTBar1Value.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).ParameterLabel 'Get new smooth 2 tracebar label
            lblTBar1Value.Visible = True
            lblTBar1Value.Text = InstServer.colSmoothLibrary.Item(cmbAlgorithm.SelectedItem).ParameterValue 'Send new smooth value to tracebar label

            NavMap.Up = chkEnabled
            NavMap.Down = TBar1
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(cmbAlgorithm.Name)
            ControlNavigator.Add(NavMap, cmbAlgorithm.Name)

            NavMap.Up = TBar1
            NavMap.Down = btnClose
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(chkOrigTrace.Name)
            ControlNavigator.Add(NavMap, chkOrigTrace.Name)
        Else
            TBar1.Visible = False
            lblTBar1.Visible = False
            lblTBar1Value.Visible = False

            NavMap.Up = chkEnabled
            NavMap.Down = chkOrigTrace
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(cmbAlgorithm.Name)
            ControlNavigator.Add(NavMap, cmbAlgorithm.Name)

            NavMap.Up = cmbAlgorithm
            NavMap.Down = btnClose
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(chkOrigTrace.Name)
            ControlNavigator.Add(NavMap, chkOrigTrace.Name)
        End If

    End Sub

    ''' <summary>
    ''' Enabling a control here does not make the slider visible, because that is DisplayTrackBar1's
    ''' job.
    ''' </summary>
    Private Sub DisplaySmoothOptions(Optional ByVal Enabled As Boolean = True)
        Dim NavMap As ControlMap
        If Enabled Then
            cmbAlgorithm.Enabled = True
            TBar1.Enabled = True
            chkOrigTrace.Enabled = True
            lblDesc.Enabled = True

            'Update Navigation
            NavMap.Up = btnClose
            NavMap.Down = cmbAlgorithm
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(chkEnabled.Name)
            ControlNavigator.Add(NavMap, chkEnabled.Name)

            NavMap.Up = chkOrigTrace
            NavMap.Down = chkEnabled
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(btnClose.Name)
            ControlNavigator.Add(NavMap, btnClose.Name)

        Else
            cmbAlgorithm.Enabled = False
            TBar1.Enabled = False
            chkOrigTrace.Enabled = False
            lblDesc.Enabled = False

            'Update Navigation
            NavMap.Up = btnClose
            ' While smoothing is off, chkEnabled and btnClose point only at each other, so up and
            ' down just toggle between them. Enabling restores their links from the ring built on
            ' Load.
            NavMap.Down = btnClose
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(chkEnabled.Name)
            ControlNavigator.Add(NavMap, chkEnabled.Name)

            NavMap.Up = chkEnabled
            NavMap.Down = chkEnabled
            NavMap.Left = Nothing
            NavMap.Right = Nothing
            ControlNavigator.Remove(btnClose.Name)
            ControlNavigator.Add(NavMap, btnClose.Name)
        End If

    End Sub

    ''' <summary>
    ''' Loads the base settings first and then this panel's trace state. Focus goes to chkEnabled
    ''' unless the caller asks otherwise. Any failure is logged with the panel title and is not
    ''' rethrown.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)

        Try
            MyBase.SettingsLoad()

            LoadNewTraceSettings()

            If FocusOnDefaultItem Then
                chkEnabled.Focus()
            Else
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

End Class
