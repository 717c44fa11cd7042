' Event handlers for the main window of an optical dispersion instrument, kept as one part of the
' formMain partial class. Most handlers funnel into the shared UIManager (a DisplayUI) and
' InstServer objects: menu clicks, window keys and front-panel window messages become button codes
' or panel changes for UIManager. InstServer handles logging, the laser and thread shutdown. Load
' must run first: it builds the graphs and creates UIManager, so handlers that use UIManager
' depend on it having finished. Printing draws four graph snapshots and a block of measurement
' settings onto one page. Closing saves the instrument state before the laser is turned off and
' threads are stopped.
Option Explicit On 
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Microsoft.Win32
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a one-page report: a title, the four graphs in a 2x2 grid, and measurement settings
    ''' below them. Each graph control is switched to print-friendly colors with its markers off,
    ''' captured as an image, and then put back as it was. Any exception cancels the print job and
    ''' is logged as a warning.
    ''' </summary>
    Private Sub PrintAllDocuments_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintAllDocuments.PrintPage
        Try
            Dim iGraph As Integer
            Dim lineheight As Integer
            ' The fonts and brush are created here and disposed at the end of the Try, so only a
            ' run that reaches the end releases them.
            Dim font1 As New Font(Font.FontFamily, 22)
            Dim font2 As New Font(Font.FontFamily, 12)
            Dim fontTraceName As New Font(Font.FontFamily, 8)
            Dim blackBrush As New SolidBrush(System.Drawing.Color.Black)
            Dim imageHeight As Double, imageWidth As Double
            imageHeight = (e.MarginBounds.Height - lineheight) / 2
            ' Each image is half the margin width. For example, a 650-pixel margin width gives
            ' imageWidth 325, so the right column starts 325 pixels from the left margin.
            imageWidth = e.MarginBounds.Width / 2

            e.Graphics.DrawString("Agilent 86038A Optical Dispersion Analyzer", font1, blackBrush, e.MarginBounds.Left, 0)
            lineheight = 45

            Dim topMargin As Integer = 10

            Dim dblTop1, dblLeft1 As Double
            Dim iXAxisLabelColor, iYAxisLabelColor, iYAxisLabel2Color As UInteger
            Dim A1, A2 As UInteger
            For iGraph = 0 To 3
                ' The graph control's own settings are captured below and restored after the image
                ' is taken, so the screen looks unchanged after printing.
                With ODADisp.Graph(iGraph).MyUIGraph.AxCWGraph1

                    iXAxisLabelColor = .Axes(1).Labels.Color
                    iYAxisLabelColor = .Axes(2).Labels.Color
                    iYAxisLabel2Color = .Axes(3).Labels.Color

                    Dim cPlotAreaColor = .PlotAreaColor
                    Dim cGraphFrameColor = .GraphFrameColor

                    ' Marker modes and both marker X positions of traces A and B are saved before
                    ' markers are turned off. The positions are needed later to put default
                    ' markers back where they were.
                    Dim markerMode1 As ODATrace.eMarkerMode = ODADisp.Graph(iGraph).Trace(0).MarkerMode
                    Dim markerMode2 As ODATrace.eMarkerMode = ODADisp.Graph(iGraph).Trace(1).MarkerMode

                    Dim dblMarker1A1 As Double = ODADisp.Graph(iGraph).Trace(0).Marker1X
                    Dim dblMarker1A2 As Double = ODADisp.Graph(iGraph).Trace(0).Marker2X
                    Dim dblMarker1B1 As Double = ODADisp.Graph(iGraph).Trace(1).Marker1X
                    Dim dblMarker1B2 As Double = ODADisp.Graph(iGraph).Trace(1).Marker2X

                    ' Markers are switched off and redrawn so they do not appear in the captured
                    ' image.
                    ODADisp.Graph(iGraph).Trace(0).MarkerMode = ODATrace.eMarkerMode.Off
                    ODADisp.Graph(iGraph).Trace(1).MarkerMode = ODATrace.eMarkerMode.Off
                    ODADisp.Graph(iGraph).UpdateMarkers(True)

                    .PlotAreaColor = Color.White
                    .GraphFrameColor = Color.White

                    .Axes(1).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                    .Axes(2).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                    .Axes(3).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))

                    ' On a printer without color support, the line colors of plots 4 and 8 are
                    ' saved and set to black and gray. This keeps the two plots distinguishable in
                    ' monochrome.
                    If Not PrintAllDocuments.PrinterSettings.SupportsColor Then
                        A1 = .Plots(4).LineColor
                        A2 = .Plots(8).LineColor
                        .Plots(4).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                        .Plots(8).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Gray))
                    End If

                    ' Graphs 0 and 1 fill the left column and graphs 2 and 3 the right. Graphs 0
                    ' and 2 sit at the top row (lineheight). Graphs 1 and 3 sit one image height
                    ' plus topMargin lower.
                    Select Case iGraph
                        Case 0
                            dblLeft1 = e.MarginBounds.Left
                            dblTop1 = lineheight

                        Case 1
                            dblLeft1 = e.MarginBounds.Left
                            dblTop1 = lineheight + topMargin + imageHeight

                        Case 2
                            dblLeft1 = e.MarginBounds.Left + imageWidth
                            dblTop1 = lineheight

                        Case 3
                            dblLeft1 = e.MarginBounds.Left + imageWidth
                            dblTop1 = lineheight + topMargin + imageHeight

                    End Select

                    ' The image is placed topMargin below dblTop1, which leaves room for the trace
                    ' labels drawn at dblTop1.
                    e.Graphics.DrawImage(.ControlImage, New Rectangle(CInt(dblLeft1), CInt(dblTop1 + topMargin), CInt(imageWidth), CInt(imageHeight)))
                    Dim brtraceAcolor As SolidBrush
                    Dim brTraceBcolor As SolidBrush

                    ' Label brushes follow the same monochrome rule as the plot lines: black for
                    ' trace A and gray for trace B. Otherwise they use the graph's own trace
                    ' colors.
                    If Not PrintAllDocuments.PrinterSettings.SupportsColor Then
                        brtraceAcolor = New SolidBrush(System.Drawing.Color.Black)
                        brTraceBcolor = New SolidBrush(System.Drawing.Color.Gray)
                    Else
                        brtraceAcolor = New SolidBrush(ODADisp.Graph(iGraph).MyUIGraph.GetTraceColor(InstrumentObjects.ODACommon.eTraceLetter.TraceA, False, False))
                        brTraceBcolor = New SolidBrush(ODADisp.Graph(iGraph).MyUIGraph.GetTraceColor(InstrumentObjects.ODACommon.eTraceLetter.TraceB, False, False))
                    End If


                    ' Trace A's label starts 5% across the image and trace B's label starts 75%
                    ' across, so both sit above the same image.
                    e.Graphics.DrawString(ODADisp.Graph(iGraph).Trace(0).Label, fontTraceName, brtraceAcolor, dblLeft1 + imageWidth * 0.05, dblTop1)
                    e.Graphics.DrawString(ODADisp.Graph(iGraph).Trace(1).Label, fontTraceName, brTraceBcolor, dblLeft1 + imageWidth * 0.75, dblTop1)
                    brtraceAcolor.Dispose()
                    brTraceBcolor.Dispose()

                    ' Restore order mirrors the save: label colors first, then plot and frame
                    ' colors, then marker modes.
                    .Axes(1).Labels.Color = iXAxisLabelColor
                    .Axes(2).Labels.Color = iYAxisLabelColor
                    .Axes(3).Labels.Color = iYAxisLabel2Color

                    .PlotAreaColor = cPlotAreaColor
                    .GraphFrameColor = cGraphFrameColor

                    ODADisp.Graph(iGraph).Trace(0).MarkerMode = markerMode1
                    ODADisp.Graph(iGraph).Trace(1).MarkerMode = markerMode2

                    ' Saved marker X positions are written back only for traces whose restored
                    ' mode is DefaultMarkers.
                    If (ODADisp.Graph(iGraph).Trace(0).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers) Then
                        ODADisp.Graph(iGraph).Trace(0).Marker1X = dblMarker1A1
                        ODADisp.Graph(iGraph).Trace(0).Marker2X = dblMarker1A2
                    End If

                    If (ODADisp.Graph(iGraph).Trace(1).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers) Then
                        ODADisp.Graph(iGraph).Trace(1).Marker1X = dblMarker1B1
                        ODADisp.Graph(iGraph).Trace(1).Marker2X = dblMarker1B2
                    End If

                    ODADisp.Graph(iGraph).UpdateMarkers(False)

                    ' Plot line colors are put back only in the monochrome case, because only that
                    ' case changed them.
                    If Not PrintAllDocuments.PrinterSettings.SupportsColor Then
                        .Plots(4).LineColor = A1
                        .Plots(8).LineColor = A2
                    End If

                End With
            Next

            ' Details start below both image rows. For example, with lineheight 45, topMargin 10
            ' and imageHeight 450, they start at 45 + 2 × 460 = 965.
            Dim iDetailsStartY As Integer = CInt(lineheight + 2 * (topMargin + imageHeight))

            With InstServer.MeasState.MeasurementObj.Results
                e.Graphics.DrawString("Modulation Frequency:  " & .RFModulationFrequency & "Hz", font2, blackBrush, e.MarginBounds.Left, iDetailsStartY)
                e.Graphics.DrawString("IF Bandwidth:  " & .IFBandwidth & "Hz", font2, blackBrush, e.MarginBounds.Left, iDetailsStartY + 20)
                e.Graphics.DrawString("Wavelength Step Size:  " & .XIncrement.ToString & " nm", font2, blackBrush, e.MarginBounds.Left + imageWidth, iDetailsStartY)
                Dim strDispersionMode As String = ""
                ' Any dispersion mode not listed leaves the text empty, so the line prints with no
                ' mode name.
                Select Case .DispersionMode
                    Case ODACommon.eDispersionMode.StepSweep
                        strDispersionMode = "GD/CD Swept"
                    Case ODACommon.eDispersionMode.PointPoint
                        strDispersionMode = "GD/CD Stepped"
                    Case ODACommon.eDispersionMode.StepSweepDistortion
                        strDispersionMode = "GD/CD + DGD/PDL Stepped"
                End Select
                e.Graphics.DrawString("Dispersion Mode:  " & strDispersionMode, font2, blackBrush, e.MarginBounds.Left + imageWidth, iDetailsStartY + 20)
            End With
            font1.Dispose()
            font2.Dispose()
            fontTraceName.Dispose()
            blackBrush.Dispose()

        Catch ex As Exception
            ' Setting Cancel stops the whole print job rather than printing a partial page.
            e.Cancel = True
            InstServer.LogStatus("Print Error: " & ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Intercepts power notifications and the custom front-panel key and rotary-knob messages
    ''' before normal window processing. The two Static dates persist between calls and start at
    ''' Date's minimum value, so the first key or knob event always passes the timing checks.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Static dtLastFPRPG As Date
        Static dtLastFPAlpha As Date

        Select Case m.Msg
            ' A power message marks the close as prompt-free, so formMain_Closing skips the exit
            ' dialog and goes straight to saving state.
            Case WM_POWERBROADCAST, &H218
                InstServer.LogStatus(EventLogEntryType.Information, "System Power Notification Received - Shutting Down", m.Msg.ToString, True, True)
                bNoExitPrompt = True
                Me.Close()
            Case WM_TS_FPKEY
                Dim d As Date = Now
                ' The last-key time is updated before the repeat test, so a continuous burst stays
                ' suppressed. For example, keys at 0, 0.05 and 0.12 seconds: the first is handled,
                ' the second is dropped, and the third is also dropped because it is only 0.07
                ' seconds after the second.
                Dim tsKey As System.TimeSpan = d.Subtract(dtLastFPAlpha)
                dtLastFPAlpha = d
                ' The key code is the upper part of LParam. For example, an LParam of 3538944
                ' divided by 65536 gives 54.
                Dim lKey As Long = m.LParam.ToInt64 \ 65536
                If tsKey.TotalSeconds < 0.1 Then
                    If lKey = 59 Or tsKey.TotalSeconds < 0.1 Then
                        Console.Write("Double Key Detected.  Diff = " & tsKey.ToString)
                        Exit Sub
                    End If
                End If
                Logging.LogToFile("A_KEY: " & lKey.ToString(), Logging.LogFile.FrontPanel)

                Console.WriteLine("A_KEY: " & lKey.ToString)
                ' When no form of this application is active and the panel is not feeding a
                ' Windows dialog, an Enter keystroke is sent and this form is activated. Any
                ' failure to activate is ignored.
                If Form.ActiveForm Is Nothing And Not UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.WindowsDialog_TabEnter Then
                    SendKeys.Send("{ENTER}")
                    Console.WriteLine("A_KEY: " & lKey.ToString & vbTab & "Active Form was nothing")
                    Try
                        Me.Activate()
                    Catch
                    End Try

                End If
                ' Listen mode decides where the key goes: a text box, panel navigation, or a
                ' message box. Other modes drop the key after logging.
                Select Case UIManager.FrontPanelListenMode
                    Case DisplayUI.eFrontPanelListenMode.AlphaEntry
                        UIManager.AnnounceButtonToTextBox(lKey)
                    Case DisplayUI.eFrontPanelListenMode.Navigation
                        UIManager.AnnounceButtonPress(lKey)
                    Case DisplayUI.eFrontPanelListenMode.WindowsDialog_TabEnter
                        UIManager.AnnounceButtonToMessageBox(lKey)
                End Select
            Case WM_TS_FPRPG
                Dim d As Date = Now
                Dim tsRPG As System.TimeSpan = d.Subtract(dtLastFPRPG)
                Dim tsThreshold As Double
                ' The marker setup panel uses a 20 ms minimum gap between knob events and other
                ' panels use 10 ms. Unlike keys, the last time is stored only after an event
                ' passes, so a dropped event does not extend the quiet period.
                If UIManager.CurrentPanel = DisplayUI.PanelName.dispMarkerSetup Then
                    tsThreshold = 0.02
                Else
                    tsThreshold = 0.01
                End If
                If tsRPG.TotalSeconds < tsThreshold Then
                    Exit Sub
                End If
                dtLastFPRPG = d
                ' A WParam of 1 is reported as a turn with the True argument, and any other value
                ' as False.
                If m.WParam.ToString = "1" Then
                    UIManager.AnnounceRPGTurn(True)
                Else
                    UIManager.AnnounceRPGTurn(False)
                End If
        End Select
        ' Every message is passed on to the base handler, except those that left early as repeats.
        MyBase.WndProc(m)
    End Sub
  
    ''' <summary>
    ''' Logs the name of the focused control and then sends two Escape keystrokes to the active
    ''' window.
    ''' </summary>
    Private Sub KillFileMenu()
        InstServer.LogStatus(Me.FindForm.ActiveControl.Name, EventLogEntryType.Information)
        SendKeys.Send("{ESC}")
        SendKeys.Send("{ESC}")
    End Sub

#Region "GUI Event Handlers"
    ''' <summary>
    ''' Configures the window from registry settings, builds the graph, status and toolbar controls,
    ''' creates UIManager, and starts the program through the toolbar Select button. Failures in the
    ''' build phase are rethrown to the caller.
    ''' </summary>
    Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ForceFullScreenWindow()
            CommonAppDataReg = "Software\" & Me.CompanyName & "\" & Me.ProductName
            Dim subKey As RegistryKey
            ' CreateSubKey opens the key under HKEY_LOCAL_MACHINE, creating it if it does not
            ' exist. Only the presence of each value is tested, never its content.
            subKey = Registry.LocalMachine.CreateSubKey(CommonAppDataReg)
            If Not subKey.GetValue("TitleBarVersion") Is Nothing Then
                Me.Text += " - Version " & GetMajorMinorVersionString()
            End If
            If subKey.GetValue("TitleBarControlBox") Is Nothing Then
                Me.ControlBox = False
            End If
            ' Without a TitleBarExists value the window is borderless and maximized. With it, the
            ' window gets a sizable border.
            If subKey.GetValue("TitleBarExists") Is Nothing Then
                Me.FormBorderStyle = FormBorderStyle.None        ' Set this form to have no border
                Me.WindowState = FormWindowState.Maximized       ' Maximize the form borderless
            Else
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            End If
            subKey.Close()


            ShowSplashScreen(True)
            ModeBusyNotAbortable()

            Logging.ResetLogFiles()
            InitFrontPanel()

            BuildControlGraphs()
            BuildControlMisc()
            BuildControlStatusBar()
            BuildToolBar()

            ' Graph numbers 0 to 3 match the ODADisp.Graph indexes used when printing.
            UcODAGraph1.GraphNumber = 0
            UcODAGraph2.GraphNumber = 1
            UcODAGraph3.GraphNumber = 2
            UcODAGraph4.GraphNumber = 3

            'Set page tabs
            UcODAGraph1.CurrentTrace = ucODAGraph.Trace.TraceA
            UcODAGraph1.TabStop = False
            UcODAGraph2.TabStop = False
            UcODAGraph3.TabStop = False
            UcODAGraph4.TabStop = False
            pnlGraph.TabStop = False
            pnlRightSide.Visible = True

            ' UIManager is created only here. Resize events that arrive earlier skip the graph
            ' resize because it is still Nothing.
            UIManager = New DisplayUI
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel

            UIManager.ToggleLayout(ODADisp.GraphLayout)

            'Start the program
            tbtnStop.Enabled = Not tbtnStop.Enabled
            tbtnStop.ImageIndex += 1

            ' The Select toolbar button is handled by passing its click arguments straight to the
            ' toolbar handler.
            Call ToolBar1_ButtonClick(ToolBar1, New System.Windows.Forms.ToolBarButtonClickEventArgs(tbtnSelect))
        Catch ex As Exception
            Throw ex
        End Try
        Try
            Me.Visible = False
            HideTitleBar()
            ' KeyPreview lets formMain_KeyDown see Tab keys before the focused control does.
            Me.KeyPreview = True
        Catch ex As ApplicationException
            Throw ex
        End Try
        Try
            ' If the data folder cannot be made current, for example because it does not exist,
            ' the root of the application's start path is used instead.
            Environment.CurrentDirectory = "D:\data"
        Catch ex As Exception
            Environment.CurrentDirectory = IO.Path.GetPathRoot(AppInitialPath)
        End Try
    End Sub

    ''' <summary>
    ''' A close request first dismisses any full front panel that is showing and stays open. Without
    ''' a power shutdown, the user then chooses in an exit dialog. Only a choice other than No or
    ''' Cancel lets the close proceed.
    ''' </summary>
    Private Sub formMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Not bNoExitPrompt AndAlso UIManager.GetPanelType(UIManager.CurrentPanel) = DisplayUI.eGUIState.Local_FullPanel Then
            e.Cancel = True
            UIManager.FrontPanelEndTabSpaceMode()
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
            Exit Sub
        End If

        Dim response As DialogResult

        If bNoExitPrompt Then
            InstServer.LogStatus(EventLogEntryType.Information, "The operating system is shutting down.  Attempting to save the instrument state.", "", True, True)
            response = DialogResult.Yes
        Else
            ' Tab-space mode is active only while the exit dialog is shown, the same bracketing
            ' the About box uses.
            UIManager.FrontPanelBeginTabSpaceMode()
            Dim dlgExitOptions As New SecureExit
            response = dlgExitOptions.ShowDialog(Me)
            dlgExitOptions.Dispose()
            UIManager.FrontPanelEndTabSpaceMode()
        End If

        If response = DialogResult.No Or response = DialogResult.Cancel Then
            e.Cancel = True
        Else
            Try
                ' File attributes are reset to Normal first, so a read-only LastState file can
                ' still be overwritten by StateSave.
                If System.IO.File.Exists(AppInitialPath & "\LastState.oda") Then
                    System.IO.File.SetAttributes(AppInitialPath & "\LastState.oda", IO.FileAttributes.Normal)
                End If
                ' State saving, turning the laser off and stopping threads each have their own
                ' Try, so a failure in one is printed to the console and the next step still runs.
                UIManager.StateSave(AppInitialPath & "\LastState.oda")

            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try

            Try
                InstServer.LaserOff()
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try

            Try
                InstServer.KillThreads()

            Catch ex As Exception
                Console.WriteLine(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub formMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Try
        Catch ex As NullReferenceException
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every resize recalculates the graph panel layout, including resizes that happen before the
    ''' graphs exist.
    ''' </summary>
    Private Sub formMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeGraphPanel()
    End Sub

    ''' <summary>
    ''' Sizes pnlGraph to fill the client area to the left of pnlRightSide and then asks UIManager
    ''' to resize the graphs. If the toolbar or remote panel is visible, the graph moves down by the
    ''' status row height. Errors while graphs are still being created are logged and ignored.
    ''' </summary>
    Friend Sub ResizeGraphPanel()
        Try
            pnlRightSide.BringToFront()

            'Graph Controls
            Dim iPanelWidth, iPanelHeight As Integer
            Dim iRightPnlWidth As Integer = pnlRightSide.Size.Width
            ' The working height is the client height minus the status row height plus 20 pixels.
            Dim Size1 As New Size(Me.ClientSize.Width - 1, Me.ClientSize.Height - Me.UcStatusRow1.Size.Height + 20)

            iPanelWidth = Size1.Width
            iPanelHeight = Size1.Height 'ierr top is 0 at the moment

            'any toolbars- modify location of graph control.
            Try
                ' When the toolbar or remote panel shows, the graph starts below the status row.
                ' With a 200-pixel right panel, 1023 x 748 gives 820 x 684 here, otherwise 822 x
                ' 724.
                If ToolBar1.Visible Or pnlRemoted.Visible Then
                    pnlGraph.Location = New Point(2, 2 + UcStatusRow1.Size.Height)
                    pnlGraph.Size = New Size(Size1.Width - iRightPnlWidth - 1 - 2, Size1.Height - UcStatusRow1.Size.Height - 24)
                Else
                    ' Fixed graph being too tall so that scrollbar stayed.
                    pnlGraph.Location = New Point(0, 0)
                    pnlGraph.Size = New Size(Size1.Width - iRightPnlWidth - 1, Size1.Height - 24)
                End If

            Catch
                ' If reading the toolbar or panel state fails, the graph is placed at the top
                ' left, with only 2 pixels taken from the height.
                pnlGraph.Location = New Point(0, 0)
                pnlGraph.Size = New Size(Size1.Width - iRightPnlWidth - 1, Size1.Height - 2)
            End Try
            If Not UIManager Is Nothing Then
                UIManager.ResizeGraphs()
            End If
        Catch
            ' The exception if raised in cases where the graph is still being initialized
            Logging.LogToFile("Can't resize graphs - not created yet.", Logging.LogFile.Graphics)
        End Try
    End Sub

    Private Sub BtnLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLocal.Click
        ' Just announce
        UIManager.AnnounceLocal()
    End Sub

    ''' <summary>
    ''' Turns the sending graph and its active trace into one trace index: 2 × graph position, plus
    ''' 1 for trace B. For example, UcODAGraph3 with TraceB gives 4 + 1 = 5. A sender with any other
    ''' name starts from 0.
    ''' </summary>
    Private Sub UcODAGraph_SelectionChanged(ByVal Sender As ucODAGraph, ByVal ActiveTrace As ucODAGraph.Trace) Handles UcODAGraph1.SelectionChanged, UcODAGraph2.SelectionChanged, UcODAGraph3.SelectionChanged, UcODAGraph4.SelectionChanged
        Dim iNewTrace As Integer

        Select Case Sender.Name
            Case "UcODAGraph1"
                iNewTrace = 0
            Case "UcODAGraph2"
                iNewTrace = 2

            Case "UcODAGraph3"
                iNewTrace = 4

            Case "UcODAGraph4"
                iNewTrace = 6
        End Select

        If ActiveTrace = ucODAGraph.Trace.TraceB Then
            iNewTrace += 1
        End If

        UIManager.ChangeSelectedTrace(iNewTrace)
    End Sub


    ''' <summary>
    ''' Tab keys act only when no panel is open. Ctrl+Tab cycles cursor modes forward and
    ''' Ctrl+Shift+Tab cycles them back. Tab moves to the next trace and Shift+Tab to the previous
    ''' one. Any exception is ignored.
    ''' </summary>
    Private Sub formMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Tab
                    If UIManager.CurrentPanel = DisplayUI.PanelName.noPanel Then
                        If e.Control Then
                            If e.Shift Then
                                CycleCursorModes(False)
                            Else
                                CycleCursorModes(True)
                            End If
                        Else
                            If e.Shift Then
                                UIManager.prevTrace()
                            Else
                                UIManager.nextTrace()
                            End If
                        End If
                    Else

                    End If

            End Select
        Catch
        End Try

    End Sub
#End Region 'GUI Event Handlers

#Region "Menu Event Handlers"
    ''' <summary>
    ''' Menu items that send a numeric code go through AnnounceButtonPress, the same call
    ''' front-panel keys use in Navigation mode. A menu choice therefore behaves like the matching
    ''' panel button.
    ''' </summary>
    Private Sub itmSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSave.Click
        'write GB_KEY_SAVE
        UIManager.AnnounceButtonPress(54)
    End Sub

    Private Sub itmRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmRecall.Click
        'Write GA_KEY_RECALL
        UIManager.AnnounceButtonPress(70)
    End Sub

    Private Sub itmExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmExport.Click
        'Write GE_KEY_EXPORT
        UIManager.AnnounceButtonPress(86)
    End Sub

    Private Sub itmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPrint.Click
        'Write GN_KEY_PRINT
        UIManager.AnnounceButtonPress(78)
    End Sub

    ''' <summary>
    ''' Closing the window goes through formMain_Closing, so the panel check and exit dialog apply
    ''' here as well.
    ''' </summary>
    Private Sub itmExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmExit.Click
        Me.Close()
    End Sub

    ' System Menu
    Private Sub itmPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPreset.Click
        'Write GI_KEY_PRESET
        UIManager.AnnounceButtonPress(105)
    End Sub

    Private Sub itmPresetDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPresetDisplay.Click
        UIManager.PresetGUI()
    End Sub

    Private Sub itmStatusLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmStatusLog.Click
        'Write GP_KEY_STATUS_LOG
        UIManager.AnnounceButtonPress(112)
    End Sub

    Private Sub itmLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLocal.Click
        'Write HA_KEY_LOCAL
        UIManager.AnnounceLocal()
    End Sub

    ''' <summary>
    ''' Turning the laser on calls LaserState directly, while turning it off sends a button code.
    ''' </summary>
    Private Sub itmLaserOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmTLSOn.Click
        UIManager.LaserState(InstrumentObjects.ODACommon.enumOnOff.On, False)
    End Sub

    Private Sub itmTLSOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmTLSOff.Click
        UIManager.AnnounceButtonPress(103)
    End Sub

    ''' <summary>
    ''' The panel is first set to noPanel and then to the monitor panel, so the monitor is always
    ''' entered from the no-panel state.
    ''' </summary>
    Private Sub itmConfigDriftMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmConfigDriftMonitor.Click
        UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
        UIManager.CurrentPanel = DisplayUI.PanelName.utilPowerPhaseMonitor
    End Sub

    Private Sub itmWavemeter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmWavemeter.Click
        'Write GO_KEY_WAVELENGTH
        UIManager.AnnounceButtonPress(111)
    End Sub

    Private Sub itmConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmConfig.Click
        'Write HB_KEY_CONFIG
        UIManager.AnnounceButtonPress(113)
    End Sub

    Private Sub itmBeginMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBeginMeas.Click
        'Write GL_KEY_BEGIN_MEAS
        UIManager.AnnounceButtonPress(60)
    End Sub

    Private Sub itmCancelOperation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCancelOperation.Click
        'Write GM_KEY_CANCEL_OPERATION
        UIManager.AnnounceButtonPress(61)
    End Sub

    Private Sub itmBeginNorm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBeginNorm.Click
        'Write GH_KEY_BEGIN_NORM
        UIManager.AnnounceButtonPress(53)
    End Sub

    Private Sub itmBeginLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBeginLength.Click
        'Write HM_KEY_BEGIN_LENGTH
        UIManager.AnnounceButtonPress(66)
    End Sub

    Private Sub itmBeginModBias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmBeginModBias.Click
        UIManager.StartModBias()
    End Sub

    Private Sub itmQuickSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmQuickSetup.Click
        'Write GG_KEY_QUICK_SET_UP
        UIManager.AnnounceButtonPress(55)
    End Sub

    Private Sub itmCDPMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCDPMD.Click
        'Write GC_KEY_CD_PMD
        UIManager.AnnounceButtonPress(56)
    End Sub

    Private Sub itmLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLength.Click
        'Write GD_KEY_LENGTH
        UIManager.AnnounceButtonPress(57)
    End Sub

    Private Sub itmPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPorts.Click
        'Write GG_KEY_PORTS
        UIManager.AnnounceButtonPress(63)
    End Sub

    Private Sub itmMeasRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMeasRange.Click
        'Write GH_KEY_MEAS_RANGE
        UIManager.AnnounceButtonPress(64)
    End Sub

    Private Sub itmNormRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmNormRange.Click
        'Write GI_KEY_NORM_RANGE
        UIManager.AnnounceButtonPress(65)
    End Sub

    Private Sub itmSensRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSensRes.Click
        'Write GG_KEY_SENS_RES
        UIManager.AnnounceButtonPress(71)
    End Sub

    Private Sub itmTLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmTLS.Click
        'Write GH_KEY_TLS
        UIManager.AnnounceButtonPress(72)
    End Sub

    Private Sub itmTrigger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmTrigger.Click
        'Write GI_KEY_TRIGGER
        UIManager.AnnounceButtonPress(73)
    End Sub

    Private Sub itmChangeViewNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmChangeViewNext.Click
        'Write GC_KEY_CHANGE_VIEW
        UIManager.AnnounceButtonPress(67)
    End Sub

    ''' <summary>
    ''' Next and previous trace call UIManager directly, the same calls the Tab key uses in
    ''' formMain_KeyDown.
    ''' </summary>
    Private Sub itmNextTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmNextTrace.Click
        'Write GD_KEY_NEXT_TRACE
        UIManager.nextTrace()

    End Sub

    Private Sub itmPreviousTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmPreviousTrace.Click
        'Write GF_KEY_PREV_TRACE
        UIManager.prevTrace()
    End Sub

    Private Sub itmHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHelp.Click
        'Write GE_KEY_HELP
        UIManager.AnnounceButtonPress(69)
    End Sub

    Private Sub itmClosePanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
    End Sub

    ''' <summary>
    ''' The three layout items each pass a fixed layout mode to ToggleLayout, the same call Load
    ''' makes with the saved layout.
    ''' </summary>
    Private Sub itmChangeView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmChangeView1.Click
        UIManager.ToggleLayout(ODACommon.eLayoutMode.Layout_1x1)
    End Sub

    Private Sub itmChangeView2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmChangeView2.Click
        UIManager.ToggleLayout(ODACommon.eLayoutMode.Layout_1x2)
    End Sub

    Private Sub itmChangeView4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmChangeView4.Click
        UIManager.ToggleLayout(ODACommon.eLayoutMode.Layout_2x2)
    End Sub

    Private Sub itmDefineTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmDefineTrace.Click
        'Write GA_KEY_DEFINE_TRACE
        UIManager.AnnounceButtonPress(95)

    End Sub

    'Display Menu
    Private Sub itmXScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmXScale.Click
        'Write GO_KEY_X_SCALE
        UIManager.AnnounceButtonPress(79)

    End Sub

    Private Sub itmYScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmYScale.Click
        'Write GP_KEY_Y_SCALE
        UIManager.AnnounceButtonPress(80)

    End Sub

    Private Sub itmAutoscale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmAutoscale.Click
        'Write GQ_KEY_SCALE_SELECT
        UIManager.AnnounceButtonPress(81)
    End Sub

    Private Sub itmMarkerSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMarkerSetup.Click
        'Write GW_KEY_MARKER_SETUP
        UIManager.AnnounceButtonPress(87)
    End Sub

    Private Sub itmMarkerSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMarkerSearch.Click
        'Write GX_KEY_MARKER_SEARCH
        UIManager.AnnounceButtonPress(88)
    End Sub

    Private Sub itmMarkerFunctions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMarkerFunctions.Click
        'Write GY_KEY_MARKER_FUNCTIONS
        UIManager.AnnounceButtonPress(89)
    End Sub

    Private Sub itmSmooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmSmooth.Click
        'Write HD_KEY_SMOOTH 
        UIManager.AnnounceButtonPress(96)
    End Sub

    Private Sub itmCurveFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCurveFit.Click
        'Write HE_KEY_CURVEFIT
        UIManager.AnnounceButtonPress(97)
    End Sub

    ''' <summary>
    ''' The Finally block ends tab-space mode and disposes the About form even if ShowDialog throws.
    ''' </summary>
    Private Sub itmhelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmHelpAbout.Click
        Dim frmHelpAbout As New frmHelpAbout
        Try
            UIManager.FrontPanelBeginTabSpaceMode()
            frmHelpAbout.ShowDialog()
        Finally
            UIManager.FrontPanelEndTabSpaceMode()
            frmHelpAbout.Dispose()
        End Try
    End Sub
#End Region

End Class
