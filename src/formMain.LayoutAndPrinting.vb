' Builds parts of the main window's layout, forwards status-row calls, switches between
' full-screen plot mode and windowed mode, and prints the measurement graphs. BuildControlGraphs
' creates the four graph controls that BuildControlMisc then places in pnlGraph. HideMenuBar saves
' a clone of the menu in m_MenuBackup, and ShowTitleBar and ShowMenuBar put that clone back later.
' Printing runs from PrintODAGraph, which checks the instrument and GUI state, to
' PrintODAGraphCommon, which picks a quad or single-graph job. PrintDocument1.Print then raises
' PrintDocument1_PrintPage, which restyles the on-screen graph for paper, draws it and a results
' summary, and restores the graph in Finally.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports FPSERVICELib

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region "  Initialize Control and Serial number "

    ''' <summary>
    ''' Takes control of the front panel through the FPcontrol COM object and logs its state before
    ''' any change. A COM failure and any other failure are logged differently, but both are
    ''' swallowed, so the form still starts on a PC without the service. fp can be left assigned if
    ''' a failure comes after the constructor.
    ''' </summary>
    Private Sub InitFrontPanel()
        ' Get control of the Tsunami front panel
        Try
            ' The object is created first so that keytest, KeysOn and the mode can be read and
            ' logged before keytest and dialog mode are changed.
            fp = New FPcontrol
            Logging.LogToFile("BEFORE: KeyTest=" & fp.keytest.ToString & ", keyson=" & fp.KeysOn.ToString & ", mode=" & fp.GetFPMode().ToString, Logging.LogFile.FrontPanel)
            fp.keytest = 1
            fp.SetDialogMode()
        Catch e As COMException
            Logging.LogToFile("COM Interop Failed: FPSERVICE not found.", Logging.LogFile.FrontPanel)
        Catch ex As Exception
            Logging.LogToFile("FPSERVICE not found - Expected if running this PC isn't a Tsunami.", Logging.LogFile.FrontPanel)
        End Try
    End Sub

#End Region

#Region " vb.NET designed controls "

    ''' <summary>
    ''' Creates the MDI client, the save dialog and the graph panel, and adds them and pnlRightSide
    ''' to the form. UcODAGraph1 to UcODAGraph4 are read here, so BuildControlGraphs needs to run
    ''' first for pnlGraph to hold the new graph controls. pnlRightSide is not created here, so it
    ''' must already exist.
    ''' </summary>
    Private Sub BuildControlMisc()
        Me.MdiClient1 = New System.Windows.Forms.MdiClient
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pnlGraph = New System.Windows.Forms.Panel
        ' Layout is suspended while properties are set so each change does not start its own
        ' layout pass. ResumeLayout(False) at the end resumes it without forcing an immediate
        ' layout.
        Me.pnlGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'MdiClient1
        '
        Me.MdiClient1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdiClient1.Name = "MdiClient1"
        Me.MdiClient1.TabIndex = 2
        Me.MdiClient1.TabStop = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "doc1"
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.AddRange(New System.Windows.Forms.Control() {Me.UcODAGraph4, Me.UcODAGraph3, Me.UcODAGraph2, Me.UcODAGraph1})
        Me.pnlGraph.Location = New System.Drawing.Point(48, 32)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(561, 656)
        Me.pnlGraph.TabIndex = 4
        '
        'pnlRightSide
        '
        Me.pnlRightSide.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRightSide.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRightSide.Location = New System.Drawing.Point(416, 0)
        Me.pnlRightSide.Name = "pnlRightSide"
        Me.pnlRightSide.Size = New System.Drawing.Size(216, 429)
        Me.pnlRightSide.TabIndex = 1
        '
        'formMain
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRightSide, Me.pnlGraph, Me.MdiClient1})
        ' The form has to be an MDI container for MdiClient1 to host child windows inside it.
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.pnlGraph.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

#Region "Resize Control"


    Private Sub BuildControlStatusBar()
        UcStatusRow1.TabStop = False
    End Sub

    ''' <summary>
    ''' Creates the four graph controls with the same settings: no trace, graph number 0, a 160 by
    ''' 160 size and an X range of 0 to 0. Only location and name differ, each offset by 8 pixels.
    ''' BuildControlMisc relies on these instances when it fills pnlGraph.
    ''' </summary>
    Private Sub BuildControlGraphs()
        '--------------------------------------------------------------------------------
        'construct the graphs manually.
        '--------------------------------------------------------------------------------
        UcODAGraph2 = New ucODAGraph
        UcODAGraph3 = New ucODAGraph
        UcODAGraph1 = New ucODAGraph
        UcODAGraph4 = New ucODAGraph


        Me.UcODAGraph1.CurrentTrace = ucODAGraph.Trace.None
        Me.UcODAGraph1.GraphNumber = 0
        Me.UcODAGraph1.Location = New System.Drawing.Point(72, 56)
        Me.UcODAGraph1.Name = "UcODAGraph1"
        Me.UcODAGraph1.Size = New System.Drawing.Size(160, 160)
        Me.UcODAGraph1.TabIndex = 0
        Me.UcODAGraph1.XStart = 0.0#
        Me.UcODAGraph1.XStop = 0.0#

        Me.UcODAGraph2.CurrentTrace = ucODAGraph.Trace.None
        Me.UcODAGraph2.GraphNumber = 0
        Me.UcODAGraph2.Location = New System.Drawing.Point(80, 64)
        Me.UcODAGraph2.Name = "UcODAGraph2"
        Me.UcODAGraph2.Size = New System.Drawing.Size(160, 160)
        Me.UcODAGraph2.TabIndex = 0
        Me.UcODAGraph2.XStart = 0.0#
        Me.UcODAGraph2.XStop = 0.0#
        '
        'UcODAGraph3
        '
        Me.UcODAGraph3.CurrentTrace = ucODAGraph.Trace.None
        Me.UcODAGraph3.GraphNumber = 0
        Me.UcODAGraph3.Location = New System.Drawing.Point(88, 72)
        Me.UcODAGraph3.Name = "UcODAGraph3"
        Me.UcODAGraph3.Size = New System.Drawing.Size(160, 160)
        Me.UcODAGraph3.TabIndex = 0
        Me.UcODAGraph3.XStart = 0.0#
        Me.UcODAGraph3.XStop = 0.0#
        '
        'UcODAGraph4
        '
        Me.UcODAGraph4.CurrentTrace = ucODAGraph.Trace.None
        Me.UcODAGraph4.GraphNumber = 0
        Me.UcODAGraph4.Location = New System.Drawing.Point(96, 80)
        Me.UcODAGraph4.Name = "UcODAGraph4"
        Me.UcODAGraph4.Size = New System.Drawing.Size(160, 160)
        Me.UcODAGraph4.TabIndex = 0
        Me.UcODAGraph4.XStart = 0.0#
        Me.UcODAGraph4.XStop = 0.0#
    End Sub

    'Currently this is only used when the MainForm is closed during shutdown. It is important to
    'set the visible property to hide the panels rather than remove and null them because the
    'panels in the Graph Panels module (accessible by the UI manager) may still be live when
    'we reach the Dispose method of this form.
    Public Sub HideAllODAPanels()
        ' These two locals let the loop hide every panel even after one fails. Only the last
        ' exception is kept, and it is thrown once after the loop.
        Dim somethinghappened As Boolean
        Dim ExceptionThrown As Exception
        Dim ctl As Control


        Try
            somethinghappened = False
            ExceptionThrown = Nothing

            For Each ctl In pnlRightSide.Controls
                Try
                    ctl.Visible = False
                Catch e As Exception
                    somethinghappened = True
                    ExceptionThrown = e
                End Try
            Next

            ' The exception thrown here is caught by the outer Catch and written to the status
            ' log, so a failure never reaches the caller.
            If somethinghappened Then
                'At least one panel failed to hide
                Throw ExceptionThrown
            End If
        Catch ex As Exception
            InstServer.LogStatus(String.Concat("Mainform: Error Displaying panels", vbCrLf, ex.ToString), EventLogEntryType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The methods from here to SetHeaterControlCode pass calls straight to UcStatusRow1, so other
    ''' code can drive the progress bar, the settling probability and the heater status through the
    ''' form. StartProgressBar uses a timer by default.
    ''' </summary>
    Public Sub StatusRowToBack()
        Me.UcStatusRow1.SendToBack()
    End Sub

    Public Sub StartProgressBar(ByVal MillisecondsToFinish As Integer, Optional ByVal bTimerBased As Boolean = True)
        Me.UcStatusRow1.StartProgressBar(MillisecondsToFinish, bTimerBased)
    End Sub

    Public Sub ResetProgressBar()
        Me.UcStatusRow1.ResetProgressBar()
    End Sub

    Public Sub ShowProgressBar()
        Me.UcStatusRow1.ShowProgressBar()
    End Sub

    Public Sub HideProgressBar()
        Me.UcStatusRow1.HideProgressBar()
    End Sub

    Public Sub AdvanceProgressBar1Step()
        Me.UcStatusRow1.AdvanceProgressBar1Step()
    End Sub

    Public Sub SetLambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As ODACommon.enumTLSSettlingProbability)
        Me.UcStatusRow1.SetLambdaZeroProbability(dTimeRemaining, eProbability)
    End Sub
    Public Sub SetHeaterControlCode(ByVal eHeaterCode As ODACommon.enumHeaterCode, ByVal sDebugMessage As String)
        Me.UcStatusRow1.SetHeaterControlCode(eHeaterCode, sDebugMessage)
    End Sub

    ''' <summary>
    ''' Resets the DUT configuration, measurement-type and quality wizard controls to their
    ''' defaults, in that order.
    ''' </summary>
    Public Sub QuickSetupInit()
        Me.UcDUTConfig1.RestoreDefaults()
        Me.UcWizMeasType1.RestoreDefaults()
        Me.UcWizQuality1.RestoreDefaults()
    End Sub

#End Region ' End of Code to handle resizing of form and controls


#Region " Full Screen Plot Mode "

    'Enter full screen plot mode
    Friend Sub HideTitleBar()

        ' The menu is hidden first so HideMenuBar can store its clone in m_MenuBackup while the
        ' menu still exists.
        HideMenuBar()

        'Position the mouse in the lower right corner to ensure the user
        'doesnt try to click on menu bar items.
        Cursor.Position = New System.Drawing.Point(Me.Size.Width, Me.Size.Height - 10)

        Try
            Me.ToolBar1.Visible = False
        Catch 'Throws exception in Remote mode.  Squelch it.
        End Try

        ' The graph panel is resized last, after the menu, toolbar and info area are hidden, so it
        ' can take the space they free.
        InfoAreaVisible(False)

        ResizeGraphPanel()

    End Sub

    'Return to normal windowed mode.
    Friend Sub ShowTitleBar()
        ' Brings back the clone saved by HideMenuBar. If nothing was saved, whatever m_MenuBackup
        ' holds is assigned.
        Me.Menu = Me.m_MenuBackup
        ' In Remote state the menu comes back but the toolbar and info area stay hidden, and the
        ' graph panel is still resized.
        If UIManager.GUIState() <> DisplayUI.eGUIState.Remote Then
            Try
                Me.ToolBar1.Visible = True
                InfoAreaVisible(True)
            Catch ex As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Error during layout of user interface", ex.Message, True, True)
            End Try
        End If

        Me.ResizeGraphPanel()
    End Sub

    Friend Sub ShowMenuBar()
        Me.Menu = Me.m_MenuBackup
        InfoAreaVisible(True)
    End Sub

    ''' <summary>
    ''' The menu is cloned because Menu is set to Nothing below. If Menu is already Nothing, as on a
    ''' second call, the earlier backup is kept and is not overwritten.
    ''' </summary>
    Friend Sub HideMenuBar()
        If Not Menu Is Nothing Then
            m_MenuBackup = Menu.CloneMenu
        End If
        Me.Menu = Nothing
        InfoAreaVisible(False)
    End Sub

#End Region ' End of Code to handle full screen and windowed mode

#Region " Image Printing "


    ' Print one or more traces to the printer.
    Public Sub PrintODAGraph()
        'Print button is enabled in the case of Local_Default, Local_DefaultChanged, Other_Local mode 
        'Therefore, we just need to check for RUN mode. 
        If (InstServer.EngineState <> enumEngineState.Engine_Idle) Then
            ' The engine-state check comes first, so a busy instrument is reported even in
            ' full-panel or remote state. Each blocked case logs a warning and returns without
            ' printing.
            Dim sActionName As String = "Print"
            InstServer.LogStatus(EventLogEntryType.Warning, sActionName & " button is disabled until the intsrument is idle.", "The " & sActionName & " button is inacessible while the instrument is initializing or measuring.", False, False)
            Return
        ElseIf UIManager.GUIState() = DisplayUI.eGUIState.Local_FullPanel Then
            'Disallow PLOT in IOP localui.
            Dim sActionName As String = "Print"
            InstServer.LogStatus(EventLogEntryType.Warning, sActionName & " button is disabled until the full screen panel is closed.", "", False, False)
            Return
        ElseIf UIManager.GUIState() = DisplayUI.eGUIState.Remote Then
            'Disallow PLOT in IOP localui.
            Dim sActionName As String = "Print"
            InstServer.LogStatus(EventLogEntryType.Warning, sActionName & " button is disabled during remote operation.", "", False, False)
            Return
        Else

            ' Prints only when the engine is idle and the GUI is in neither Local_FullPanel nor
            ' Remote state.
            PrintODAGraphCommon()

        End If 'engine state


    End Sub


    ''' <summary>
    ''' Prints all graphs when the display layout is Quad and only the active graph otherwise. Both
    ''' branches catch their own errors, so this Catch only logs what escapes them.
    ''' </summary>
    Public Sub PrintODAGraphCommon()

        Try

            InstServer.LogStatus("Starting the print job.  Please wait.", EventLogEntryType.Information)

            If ODADisp.GraphLayout = eLayoutMode.Quad Then
                PrintQuadGraph()
            Else
                PrintActiveGraph()
            End If
        Catch ex As Exception
            InstServer.LogStatus("Print Error: The attempt to print failed. Please make sure the default printer is properly installed and connected.", EventLogEntryType.Warning)
        End Try

    End Sub


    ''' <summary>
    ''' Sends one landscape job to the default printer when its settings are valid, and logs a
    ''' warning otherwise. Print raises PrintDocument1_PrintPage, which draws the active graph and
    ''' the results summary. Because that handler never sets HasMorePages, the job has one page.
    ''' </summary>
    Public Sub PrintActiveGraph()
        'Prints a full-page of graph printing, 2 graphs.

        Try
            If PrintDocument1.PrinterSettings.IsValid Then
                PrintDocument1.DocumentName = "Agilent Optical Dispersion Analyzer Results"
                PrintDocument1.DefaultPageSettings.Landscape = True
                ' MaximumPage is set to 14 on this printer settings object.
                PrintDocument1.PrinterSettings.MaximumPage = 14

                ' Tell Windows to print one page.
                PrintDocument1.Print()
                InstServer.LogStatus(EventLogEntryType.Information, "Print job has been sent to the default printer.", "The default printer can be configured in the Windows Control Panel under the printers icon.", False, False)
            Else
                InstServer.LogStatus(EventLogEntryType.Warning, "No printers have been configured.", "Use the windows control panel to configure a printer", True, False)
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Print Error: The attempt to print failed. Please make sure the default printer is properly installed and connected.", ex.ToString, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Prints through PrintAllDocuments and not PrintDocument1, so the pages come from that
    ''' document's own PrintPage handling.
    ''' </summary>
    Public Sub PrintQuadGraph()

        Dim bColor As Boolean
        bColor = True

        Try

            ' bColor is always True, so this test holds only when the printer settings are valid.
            If PrintAllDocuments.PrinterSettings.IsValid = bColor Then
                PrintAllDocuments.DocumentName = "Agilent Optical Dispersion Analyzer Results"
                PrintAllDocuments.DefaultPageSettings.Landscape = True
                PrintAllDocuments.PrinterSettings.MaximumPage = 14

                ' The graph counter is reset to zero before Print, so each quad job starts
                ' counting from the first graph.
                m_PrintGraphNum = 0
                ' Tell Windows to print N pages.
                PrintAllDocuments.Print()
                InstServer.LogStatus(EventLogEntryType.Information, "Print job has been sent to the default printer.", "The default printer can be configured in the Windows Control Panel under the printers icon.", False, False)

            Else
                InstServer.LogStatus(EventLogEntryType.Warning, "No printers have been configured.", "Use the windows control panel to configure a printer", True, False)
            End If
        Catch ex As Exception
            InstServer.LogStatus("Print Error: The attempt to print failed. Please make sure the default printer is properly installed and connected.", EventLogEntryType.Warning)
        End Try


    End Sub

    ''' <summary>
    ''' Used as a one-shot timer: it turns itself off on the first tick and then saves the screen
    ''' capture with the file name and image type held by MainForm.ScreenCaptureUtil.
    ''' </summary>
    Private Sub ImageTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageTimer.Tick
        'Used as a timer for Screen Capture Utility

        'only 1 tick used 
        ImageTimer.Enabled = False

        '. save current number of captured image
        MainForm.ScreenCaptureUtil.SaveImageToFile(MainForm.ScreenCaptureUtil.Filename, MainForm.ScreenCaptureUtil.ImageType)
    End Sub

    ''' <summary>
    ''' Its signature matches the SessionEnding event from Microsoft.Win32. It closes the form and
    ''' ignores any exception from Close, so the session end is not disturbed.
    ''' </summary>
    Public Sub HandleSessionTermination(ByVal sender As Object, ByVal e As SessionEndingEventArgs)
        Dim ex As Exception

        'NOTE - We catch exceptions here so that the form closes successfully

        Try
            Me.Close()
        Catch ex
        End Try

    End Sub

    'Prints the content of the plot in the window.
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Three fonts share the form's font family at 22, 12 and 8 points for the title, the
        ' summary text and the legends. They are disposed in Finally with the brushes.
        Dim printFont As Font = New Font(Me.Font.FontFamily, 22)
        Dim printFontSubHead As Font = New Font(Me.Font.FontFamily, 12)
        Dim topMargin As Integer
        Dim marginTop As Double
        Dim marginLeft As Double

        '. graph specific values
        Dim markerMode As ODATrace.eMarkerMode
        ' These locals keep the graph's screen appearance and marker state so Finally can restore
        ' them. Marker1Y and Marker2Y hold trace 1's Marker1X and Marker2X.
        Dim markerMode2 As ODATrace.eMarkerMode
        Dim linecolor As UInteger
        Dim linecolor2 As UInteger
        Dim tickx As UInteger
        Dim ticky As UInteger
        Dim tickz As UInteger
        Dim Bordercolor As Color
        Dim plotareacolor As Color
        Dim Marker1X As Double
        Dim Marker2X As Double
        Dim Marker1Y As Double
        Dim Marker2Y As Double

        Dim plotWidth As Double
        Dim plotHeight As Double

        Dim ypad As Integer


        Dim brlegend4 As SolidBrush
        Dim brlegend8 As SolidBrush
        Dim printFontSmall As Font = New Font(Me.Font.FontFamily, 8)
        Dim brInstrument As SolidBrush
        brInstrument = New SolidBrush(Color.Black)
        Dim sDispersionMode As String
        Dim bColorsChanged As Boolean
        Dim bMarkersOff As Boolean


        Try

            '. report context is separated into ODATrace, ODAGraph and Summary areas
            plotWidth = e.MarginBounds.Height - topMargin
            ' The names are swapped: plotWidth is the vertical extent and plotHeight the
            ' horizontal one, as the Rectangle below shows. topMargin is still 0 here. For a
            ' landscape Letter page with 1-inch margins, MarginBounds is 900 by 650 hundredths of
            ' an inch, so plotHeight is 900 and plotWidth is 650.
            plotHeight = e.MarginBounds.Width
            ' The title is drawn at Y 0, which is the top edge of the page origin and not the top
            ' margin.
            e.Graphics.DrawString("Agilent 86038A Optical Dispersion Analyzer", printFont, brInstrument, e.MarginBounds.Left, 0)
            topMargin = 45

            ypad = 10

            ' Every appearance change made to this graph control below is undone in Finally,
            ' because the same control is still on screen. Keep each save, change and restore in
            ' matching pairs.
            With ODADisp.ActiveGraph.MyUIGraph().AxCWGraph1
                '----------------------------------------------------------------------------
                'Keep some information about the graph before we print
                '----------------------------------------------------------------------------
                tickx = .Axes.Item(1).Labels.Color
                ticky = .Axes.Item(2).Labels.Color
                tickz = .Axes.Item(3).Labels.Color
                plotareacolor = .PlotAreaColor
                Bordercolor = .GraphFrameColor

                ' Modes and positions are saved before the markers are turned off, because Finally
                ' writes these values back.
                markerMode = ODADisp.ActiveGraph.Trace(0).MarkerMode
                markerMode2 = ODADisp.ActiveGraph.Trace(1).MarkerMode
                Marker1X = ODADisp.ActiveGraph.Trace(0).Marker1X
                Marker2X = ODADisp.ActiveGraph.Trace(0).Marker2X
                Marker1Y = ODADisp.ActiveGraph.Trace(1).Marker1X
                Marker2Y = ODADisp.ActiveGraph.Trace(1).Marker2X

                '----------------------------------------------------------------------------
                'Turn off the markers
                '----------------------------------------------------------------------------
                bMarkersOff = True
                ODADisp.ActiveGraph.Trace(0).MarkerMode = ODATrace.eMarkerMode.Off
                ODADisp.ActiveGraph.Trace(1).MarkerMode = ODATrace.eMarkerMode.Off
                ODADisp.ActiveGraph.UpdateMarkers(True)

                '----------------------------------------------------------------------------
                'If this is a color printer, then set the lines to the print colors,
                'otherwise keep the trace colors.
                '----------------------------------------------------------------------------
                bColorsChanged = True
                ' On a monochrome printer, plots 4 and 8 are drawn black and gray so the two
                ' traces stay apart. Their screen colours are saved first. The legend brushes
                ' below use the same black and gray.
                If Not Me.PrintAllDocuments.PrinterSettings.SupportsColor() Then
                    'Line color of traces
                    linecolor = .Plots.Item(4).LineColor
                    linecolor2 = .Plots.Item(8).LineColor
                    ' ColorTranslator.ToWin32 gives a Win32 colour value, which is converted to
                    ' UInt32 to match the LineColor property's type.
                    .Plots.Item(4).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                    .Plots.Item(8).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Gray))
                End If

                '----------------------------------------------------------------------------
                'Change the graph to inverse mode
                '----------------------------------------------------------------------------
                .PlotAreaColor = Color.White
                .GraphFrameColor = Color.White

                '----------------------------------------------------------------------------
                'Change the scale/label colors to black
                '----------------------------------------------------------------------------
                .Axes.Item(1).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                .Axes.Item(2).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                .Axes.Item(3).Labels.Color = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Black))
                marginLeft = e.MarginBounds.Left
                marginTop = topMargin

                ' The restyled control is printed as an image. With the numbers above, the image
                ' sits at (100, 55) and is 900 wide and 650 tall.
                e.Graphics.DrawImage(.ControlImage(), New Rectangle(marginLeft, marginTop + ypad, plotHeight, plotWidth))

                '. draw legend for each trace
                If Not Me.PrintAllDocuments.PrinterSettings.SupportsColor() Then
                    brlegend4 = New SolidBrush(Color.Black)
                    brlegend8 = New SolidBrush(Color.Gray)
                Else
                    ' Get the proper dark trace colors
                    brlegend4 = New SolidBrush(ODADisp.ActiveGraph.MyUIGraph().GetTraceColor(ODACommon.eTraceLetter.A, False, False))
                    brlegend8 = New SolidBrush(ODADisp.ActiveGraph.MyUIGraph().GetTraceColor(ODACommon.eTraceLetter.B, False, False))
                End If
                e.Graphics.DrawString(ODADisp.ActiveGraph.Trace(0).Label, printFontSmall, brlegend4, marginLeft + plotHeight * 0.05, marginTop)
                e.Graphics.DrawString(ODADisp.ActiveGraph.Trace(1).Label, printFontSmall, brlegend8, marginLeft + plotHeight * 0.85, marginTop)

            End With

            '. show readable frequency/wavelength text beneath each of the scales
            Dim yframe2 As Integer
            Dim results As ODAMeasResults

            ' The summary text starts just below the image: 45 + 10 + 650 gives Y 705 in the
            ' example, with a second row 20 units lower.
            yframe2 = topMargin + (ypad + plotWidth)


            results = InstServer.MeasState.MeasurementObj.Results

            e.Graphics.DrawString("Modulation Frequency:  " & CStr(results.RFModulationFrequency) & "Hz", printFontSubHead, brInstrument, e.MarginBounds.Left, yframe2)

            e.Graphics.DrawString("IF Bandwidth:  " & CStr(results.IFBandwidth) & "Hz", printFontSubHead, brInstrument, e.MarginBounds.Left, yframe2 + 20)

            ' The right-hand summary column starts halfway across the plot, at X 550 in the
            ' example.
            e.Graphics.DrawString("Wavelength Step Size:  " & results.XIncrement.ToString & " nm", printFontSubHead, brInstrument, e.MarginBounds.Left + plotHeight / 2, yframe2)

            ' A dispersion mode not listed here leaves sDispersionMode as Nothing, and VB joins
            ' Nothing as an empty string, so the label prints with no value.
            Select Case results.DispersionMode
                Case eDispersionMode.GDCD_STEPPED
                    sDispersionMode = "GD/CD Stepped"
                Case eDispersionMode.GDCD_SWEPT
                    sDispersionMode = "GD/CD Swept"
                Case eDispersionMode.GDCD_DGD_STEPPED
                    sDispersionMode = "GD/CD + DGD/PDL Stepped"
            End Select
            e.Graphics.DrawString("Dispersion Mode:  " & sDispersionMode, printFontSubHead, brInstrument, e.MarginBounds.Left + plotHeight / 2, yframe2 + 20)

            results = Nothing

        Catch ex As Exception
            ' Cancel stops the print job when drawing the page fails. The failure is logged as a
            ' warning.
            e.Cancel = True
            InstServer.LogStatus("Print Error: " & ex.Message, EventLogEntryType.Warning)
        Finally
            ' The graph is still on screen, so its colours and markers are put back even when the
            ' page failed.
            Try
                ' Restoration runs inside its own Try, so a failure here also cancels the page and
                ' is logged, and the fonts and brushes below are still disposed.
                If bColorsChanged Then
                    With ODADisp.ActiveGraph.MyUIGraph().AxCWGraph1
                        '----------------------------------------------------------------------------
                        'Replace colors to screen display colors
                        '----------------------------------------------------------------------------
                        .Axes.Item(1).Labels.Color = tickx
                        .Axes.Item(2).Labels.Color = ticky
                        .Axes.Item(3).Labels.Color = tickz
                        .PlotAreaColor = plotareacolor
                        .GraphFrameColor = Bordercolor
                        ' SupportsColor is checked again, so the line colours are written back
                        ' only in the case where they were replaced.
                        If Not Me.PrintAllDocuments.PrinterSettings.SupportsColor() Then
                            .Plots.Item(4).LineColor = linecolor
                            .Plots.Item(8).LineColor = linecolor2
                        End If
                    End With
                End If
                If bMarkersOff Then
                    '----------------------------------------------------------------------------
                    'Place the markers back in the graph
                    '----------------------------------------------------------------------------
                    ODADisp.ActiveGraph.Trace(0).MarkerMode = markerMode
                    ODADisp.ActiveGraph.Trace(1).MarkerMode = markerMode2
                    ' Saved marker positions are written back only for a trace whose restored mode
                    ' is DefaultMarkers. UpdateMarkers(False) then redraws the markers.
                    If ODADisp.ActiveGraph.Trace(0).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers Then
                        ODADisp.ActiveGraph.Trace(0).Marker1X = Marker1X
                        ODADisp.ActiveGraph.Trace(0).Marker2X = Marker2X
                    End If
                    If ODADisp.ActiveGraph.Trace(1).MarkerMode = ODATrace.eMarkerMode.DefaultMarkers Then
                        ODADisp.ActiveGraph.Trace(1).Marker1X = Marker1Y
                        ODADisp.ActiveGraph.Trace(1).Marker2X = Marker2Y
                    End If
                    ODADisp.ActiveGraph.UpdateMarkers(False)
                End If
            Catch ex As Exception
                e.Cancel = True
                InstServer.LogStatus("Print Error: " & ex.Message, EventLogEntryType.Warning)
            End Try
            printFont.Dispose()
            printFontSubHead.Dispose()
            printFontSmall.Dispose()
            brInstrument.Dispose()
            ' The legend brushes stay Nothing if an exception happens before they are created, so
            ' they are disposed only when set.
            If brlegend4 IsNot Nothing Then brlegend4.Dispose()
            If brlegend8 IsNot Nothing Then brlegend8.Dispose()
        End Try

    End Sub

#End Region

End Class
