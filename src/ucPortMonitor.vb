' Shows four live strip charts, gain/loss and group delay for port 1 and port 2, filled one sample
' set at a time through PlotNewData. SettingsLoad prepares the panel in a fixed order: it formats
' the graphs, applies the control limits and defaults, clears the charts, shows the settings
' summary and then starts measurement acquisition. The period control sets the X span at 134
' points per minute. The two scale controls set each Y axis to four divisions around its centre.
' CleanUp stops a running measurement before handing back to the main form.
Imports System
Imports Printing = System.Drawing.Printing
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports CWUIControlsLib
Imports Agilent.RALVITRA.Ag86038x.Ag86038xEngine
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Partial Public Class ucPortMonitor
    Inherits ODAPanel

    ''' <summary>
    ''' Lower bound for each chart's buffer length: with a 1-minute period the span is 134 points,
    ''' but the chart still keeps 6000.
    ''' </summary>
    Private Const MAX_POINTS As Integer = 6000
    ''' <summary>
    ''' Converts the period in minutes into X-axis points, so 120 minutes gives 16080 points.
    ''' </summary>
    Private Const POINTS_PER_MINUTE As Integer = 134

    ''' <summary>
    ''' These grid colours are converted to Win32 colour values in FormatSingleGraph before being
    ''' handed to the graph axes.
    ''' </summary>
    Private clrMajorGridLines As Color = Color.FromArgb(255, 65, 65, 65)
    Private clrMinorGridLines As Color = Color.FromArgb(255, 35, 35, 35)

    ''' <summary>
    ''' Set at the end of SettingsLoad and cleared by the first PlotNewData call, so the form is
    ''' activated exactly once per load.
    ''' </summary>
    Private FirstPointAfterTsunamiStoleFocus As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub ucPortMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Title = "Real-Time Port Monitor"

            ' Skips graph formatting and navigation setup in the designer, where there is no
            ' running instrument context.
            If Me.DesignMode Then Exit Sub
            Call FormatGraphs()

            AddFrontPanelNavigation()
        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub SetNumericLimits()
        Try
            ' The period runs from 1 to 120 minutes, and both scales are in units per division.
            Me.SetLimitsNumEdit(Me.AxNumPeriod, 1, 120, 1) ' minutes
            Me.SetLimitsNumEdit(Me.AxNumPowerScale, 0.001, 30, 0.005) ' per division
            Me.SetLimitsNumEdit(Me.AxNumGDScale, 0.005, 50, 0.05) ' per division

            ' These defaults give a 134-point span and Y windows of 0.08 dB and 0.2 ps, because
            ' each axis spans four divisions.
            Me.AxNumPeriod.Value = 1
            Me.AxNumPowerScale.Value = 0.02
            Me.AxNumGDScale.Value = 0.05

        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error Setting Limits", EventLogEntryType.Error, True)
        End Try

    End Sub


    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Dim vStartStop As Double
        Try
            ' Order matters here: graphs are formatted first, then limits and defaults are
            ' applied, and the charts are cleared only after the period value is final.
            MyBase.SettingsLoad(True)

            Me.FormatGraphs()

            Me.SetNumericLimits()

            Me.ResetGraphs()

            ' Hide menu bar
            With MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With

            With InstServer.MeasState.MeasurementObj.Settings.XAxisParams
                ' Shows the midpoint of the X-axis range as the wavelength; for example, a start
                ' of 1540 and a stop of 1560 displays as 1550.0000 nm.
                vStartStop = .XAxisStart + (.XAxisStop - .XAxisStart) / 2
            End With

            Me.lblSettingsInfo.Text = "IF Bandwidth: 30 Hz " & vbCrLf & _
                                  "Mod Freq:       2 GHz" & vbCrLf & _
                                  "Wavelength:   " & vStartStop.ToString("###0.0000") & " nm"

            ' Acquisition starts only after the graphs have been formatted, limited and cleared.
            InstServer.Trigger(enumAcquisitionMode.amMeasurement)

            ' In remote GUI state the main form's right-side panel is disabled so its controls
            ' can't be used locally.
            If (UIManager.GUIState = DisplayUI.eGUIState.Remote) Then
                MainForm.pnlRightSide.Enabled = False
            Else : MainForm.pnlRightSide.Enabled = True
            End If

            ' Set focus to the clear plots button
            Me.btnReset.Focus()
            ' Focus is given to the reset button here and then re-taken by activating the form
            ' when the first data point arrives.
            Me.FirstPointAfterTsunamiStoleFocus = True

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

    Private Sub AddFrontPanelNavigation()
        ' The last two arguments chain the five controls into a closed ring: Period, PowerScale,
        ' GDScale, Reset, Cancel and back to Period.
        DefineNeighbors(Me.AxNumPeriod, Nothing, Nothing, Me.BtnCancel, Me.AxNumPowerScale)
        DefineNeighbors(Me.AxNumPowerScale, Nothing, Nothing, Me.AxNumPeriod, Me.AxNumGDScale)
        DefineNeighbors(Me.AxNumGDScale, Nothing, Nothing, Me.AxNumPowerScale, Me.btnReset)
        DefineNeighbors(Me.btnReset, Nothing, Nothing, Me.AxNumGDScale, Me.BtnCancel)
        DefineNeighbors(Me.BtnCancel, Nothing, Nothing, Me.btnReset, Me.AxNumPeriod)

        ' Every neighbour of each graph is the Cancel button, so navigating from a chart always
        ' leads there.
        DefineNeighbors(Me.AxCWGraphGD1, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel)
        DefineNeighbors(Me.AxCWGraphGD2, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel)
        DefineNeighbors(Me.AxCWGraphPower1, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel)
        DefineNeighbors(Me.AxCWGraphPower2, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel, Me.BtnCancel)

        Console.WriteLine("Done registering nav info")
    End Sub

#Region " Data Handling "
    ''' <summary>
    ''' Each graph is cleared the same way, using the current period.
    ''' </summary>
    Private Sub ResetGraphs()
        Try
            ResetGraph(Me.AxCWGraphPower1)
            ResetGraph(Me.AxCWGraphPower2)
            ResetGraph(Me.AxCWGraphGD1)
            ResetGraph(Me.AxCWGraphGD2)
        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error Resetting Graphs", EventLogEntryType.Error, True)
        End Try

    End Sub

    'Clear all the data 
    Private Sub ResetGraph(ByVal g As AxCWUIControlsLib.AxCWGraph)
        g.Plots(1).ClearData()
        ' The X axis spans the whole period from zero, for example 0 to 268 for 2 minutes.
        g.Axes(1).SetMinMax(0, AxNumPeriod.Value * POINTS_PER_MINUTE)

        g.Axes(2).Minimum = 0
        g.Axes(2).Maximum = 0.0003

        ' Fills the span with NaN points, which draw as gaps, so the chart begins a full period
        ' wide with no visible trace.
        For i As Integer = 1 To (AxNumPeriod.Value * POINTS_PER_MINUTE)
            g.ChartY(Double.NaN)
        Next
    End Sub

    ' NOTE: This function absolutely cannot update the controls directly on this UI (namely AxNumPeriod)
    ' If AxNumPeriod changes, this function can assume that the username has altered the settings on 
    ' the UI. Therefore = there is no need to keep track of the old period and copy it into the new one
    ' during the rollover
    Public Sub PlotNewData(ByVal Power1 As Double, ByVal Power2 As Double, _
                            ByVal GroupDelay1 As Double, ByVal GroupDelay2 As Double)
        ' Only the first point after a load activates the form.
        If Me.FirstPointAfterTsunamiStoleFocus Then
            Me.FindForm.Activate()
            Me.FirstPointAfterTsunamiStoleFocus = False
        End If
        Me.PlotNewPoint(Power1, AxCWGraphPower1)
        Me.PlotNewPoint(Power2, AxCWGraphPower2)
        Me.PlotNewPoint(GroupDelay1, AxCWGraphGD1)
        Me.PlotNewPoint(GroupDelay2, AxCWGraphGD2)

    End Sub
    Private Sub PlotNewPoint(ByVal Value As Double, ByVal g As AxCWUIControlsLib.AxCWGraph)
        ' Determine which absolute value to use to determine the max and min Y-Axis
        ' values, depending on whether this is a gdmeas or a pwrmeas.
        Dim AbsVal As Double
        ' These captions must match the ones set in FormatGraphs exactly, or no scale is chosen
        ' for the graph.
        Select Case g.Caption
            Case "Port 1: Gain/Loss (dB)", "Port 2: Gain/Loss (dB)"
                AbsVal = Me.AxNumPowerScale.Value

            Case "Port 1: Group Delay (ps)", "Port 2: Group Delay (ps)"
                AbsVal = Me.AxNumGDScale.Value
        End Select

        ' NaN compares false both ways, so NaN points never move the axis. An out-of-range value
        ' recentres the axis to four divisions around itself: for example, 1.5 dB at a scale of
        ' 0.02 gives a window of 1.46 to 1.54.
        If (Value > g.Axes(2).Maximum) Or (Value < g.Axes(2).Minimum) Then
            g.Axes(2).Minimum = Value - (2 * AbsVal)
            g.Axes(2).Maximum = Value + (2 * AbsVal)

        End If

        ' ChartY automatically advances an X-Axis position before plotting a new point, therefore
        ' don't pass in an X value or increment the X position counter if all is peachy
        g.ChartY(Value)
    End Sub

#End Region


#Region " Graph Formatting "
    ''' <summary>
    ''' Called on load, from SettingsLoad and whenever the period changes, so every call rebuilds
    ''' the X span from the current period.
    ''' </summary>
    Private Sub FormatGraphs()
        Try
            FormatSingleGraph(Me.AxCWGraphPower1)
            FormatSingleGraph(Me.AxCWGraphPower2)
            FormatSingleGraph(Me.AxCWGraphGD1)
            FormatSingleGraph(Me.AxCWGraphGD2)

            Me.AxCWGraphPower1.Caption = "Port 1: Gain/Loss (dB)"
            Me.AxCWGraphPower2.Caption = "Port 2: Gain/Loss (dB)"
            ' Power and group-delay graphs both show three decimals on the Y axis.
            Me.AxCWGraphPower1.Axes(2).FormatString = "#0.000"
            Me.AxCWGraphPower2.Axes(2).FormatString = "#0.000"

            Me.AxCWGraphGD1.Axes(2).FormatString = "#0.000"
            Me.AxCWGraphGD2.Axes(2).FormatString = "#0.000"

            Me.AxCWGraphGD1.Caption = "Port 1: Group Delay (ps)"
            ' The group-delay traces are drawn in cyan, while the power traces keep their default
            ' colour.
            Me.AxCWGraphGD1.Plots(1).LineColor = Convert.ToUInt32(Drawing.ColorTranslator.ToWin32(Color.Cyan))

            Me.AxCWGraphGD2.Caption = "Port 2: Group Delay (ps)"
            Me.AxCWGraphGD2.Plots(1).LineColor = Convert.ToUInt32(Drawing.ColorTranslator.ToWin32(Color.Cyan))

        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error Formatting Graphs", EventLogEntryType.Error, True)
        End Try

    End Sub
    Private Sub FormatSingleGraph(ByVal g As AxCWUIControlsLib.AxCWGraph)
        ' The period value is used here to size the X window and the chart buffer.
        Dim vNumPoints As Integer = Me.AxNumPeriod.Value * POINTS_PER_MINUTE
        g.Dock = DockStyle.Fill

        ' Y-Axis Configuration
        g.Axes(2).Ticks.MajorDivisions = 4
        g.Axes(2).Minimum = 0
        g.Axes(2).Maximum = 0.0003
        g.Axes(2).AutoScale = False
        g.Axes(2).Ticks.MajorGrid = True
        g.Axes(2).Ticks.MinorGrid = True
        g.Axes(2).Ticks.MajorGridColor = Convert.ToUInt32(Drawing.ColorTranslator.ToWin32(Me.clrMajorGridLines))
        g.Axes(2).Ticks.MinorGridColor = Convert.ToUInt32(Drawing.ColorTranslator.ToWin32(Me.clrMinorGridLines))

        ' X-Axis Configuration
        g.Axes(1).AutoScale = False
        g.Axes(1).Labels.Below = False
        g.Axes(1).Ticks.Below = False

        ' Vary the min along with the max to prevent it
        ' from becoming greater than the max (causng a graph refresh)
        g.Axes(1).SetMinMax(g.Axes(1).Maximum - vNumPoints, g.Axes(1).Maximum)
        ' The chart keeps a full span of points, and never fewer than MAX_POINTS.
        g.ChartLength = Math.Max(MAX_POINTS, vNumPoints)

        g.ChartStyle = CType(0, CWUIControlsLib.CWChartStyles)
    End Sub

    Private Sub Rescale(ByVal Sender As AxCWUIControlsLib.AxCWNumEdit)
        Try

            Dim vGraph As AxCWUIControlsLib.AxCWGraph
            Dim vMiddle As Double

            ' Controls are matched by Name, and each scale control rescales both ports' graphs of
            ' its kind.
            If (Sender.Name = Me.AxNumPowerScale.Name) Then
                vGraph = Me.AxCWGraphPower1
                ' Keeps each axis centred on its current midpoint; for example, 0 to 0.0003 at a
                ' scale of 0.02 becomes -0.03985 to 0.04015.
                vMiddle = (vGraph.Axes(2).Maximum + vGraph.Axes(2).Minimum) / 2
                vGraph.Axes(2).Minimum = vMiddle - (2 * Sender.Value)
                vGraph.Axes(2).Maximum = vMiddle + (2 * Sender.Value)

                vGraph = Me.AxCWGraphPower2
                vMiddle = (vGraph.Axes(2).Maximum + vGraph.Axes(2).Minimum) / 2
                vGraph.Axes(2).Minimum = vMiddle - (2 * Sender.Value)
                vGraph.Axes(2).Maximum = vMiddle + (2 * Sender.Value)

            ElseIf (Sender.Name = Me.AxNumGDScale.Name) Then
                vGraph = Me.AxCWGraphGD1
                vMiddle = (vGraph.Axes(2).Maximum + vGraph.Axes(2).Minimum) / 2
                vGraph.Axes(2).Minimum = vMiddle - (2 * Sender.Value)
                vGraph.Axes(2).Maximum = vMiddle + (2 * Sender.Value)

                vGraph = Me.AxCWGraphGD2
                vMiddle = (vGraph.Axes(2).Maximum + vGraph.Axes(2).Minimum) / 2
                vGraph.Axes(2).Minimum = vMiddle - (2 * Sender.Value)
                vGraph.Axes(2).Maximum = vMiddle + (2 * Sender.Value)

            End If
        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error Scaling Graphs", EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Me.ResetGraphs()
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Try
            Me.closePanel()

        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error during shutdown", EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both scale controls; Rescale tells them apart by the sender's name.
    ''' </summary>
    Private Sub UnitsPerDiv_NeedsRescale(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumPowerScale.ValueChanged, AxNumGDScale.ValueChanged
        Try
            Me.Rescale(sender)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub axNumPeriod_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumPeriod.ValueChanged
        Try
            ' Changing the period reformats all four graphs, which resizes their X windows and
            ' buffers without clearing the data.
            FormatGraphs()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ucPortMonitor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try

            ' The body is inset 20 px at the sides and placed below the title; for example, an
            ' 800x600 panel with a 30 px title gives a 760x470 body at (20, 50).
            Dim y As Integer = Me.lblTitle.Height
            Dim s As New System.Drawing.Size(Me.Width - 40, Me.Height - 100 - y)

            Me.pnlBody.Location = New Point(20, 20 + y)
            Me.pnlBody.Size = s


            ' Each half gets half the body, giving four equal quadrants, one per graph panel.
            Me.pnlLeft.Width = Me.pnlBody.Width / 2
            Me.pnlRight.Width = Me.pnlBody.Width / 2

            Me.pnlLeftTop.Height = Me.pnlBody.Height / 2
            Me.pnlLeftBottom.Height = Me.pnlBody.Height / 2
            Me.pnlRightTop.Height = Me.pnlBody.Height / 2
            Me.pnlRightBottom.Height = Me.pnlBody.Height / 2
        Catch
            Console.WriteLine("Error Resizing Real-Time Port Monitor")
        End Try


    End Sub

    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub

    Public Overrides Sub CleanUp()
        Try
            ' The abort and the 500 ms pause happen only while the engine is measuring, and both
            ' come before base cleanup and the main form's return to idle.
            If InstServer.EngineState = enumEngineState.esMeasuring Then
                InstServer.Abort()
                System.Threading.Thread.Sleep(500)
            End If

            MyBase.CleanUp()

            MainForm.CleanUpAfterFullScreenPanel()
            MainForm.ModeIdle()

        Catch ex As Exception
            SendErrorToUI("Real-Time Port Monitor: Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

End Class
