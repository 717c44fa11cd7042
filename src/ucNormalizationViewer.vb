' Runs a normalization sweep for port 1, port 2 or both ports and shows the stored normalization
' traces and setup. SettingsLoad copies the PDA flag and port mode from modStartUp.InstServer into
' the controls, hides the main toolbar and menu, and calls ReloadData. ReloadData plots the gain
' and group delay traces of both ports from the normalization results through PlotRefresh, and
' after a completed sweep it also rewrites the text labels and runs the validator. StartNorm lets
' the port combo override the measurement PortMode only while it checks for conflicts and triggers
' the acquisition, then restores the saved mode. ChangeMode switches the controls between Idle and
' Busy, and PlotNewData appends live points to the graphs.
#Region " Imports "

Option Strict On
Option Explicit On 

Imports System.Threading
Imports Agilent.RALVITRA.Ag86038x.Ag86038x_Engine
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer
Imports CWUIControlsLib
Imports AxCWUIControlsLib
Imports System.Drawing
#End Region

Public Class ucNormalizationViewer
    Inherits ODAPanel

#Region " Declarations "

    Private Const MAX_POINTS As Integer = 6000
    Public PortState As ePortState
    ''' <summary>
    ''' Picks which controls ChangeMode enables: Idle enables the setup controls, Busy enables only
    ''' Abort.
    ''' </summary>
    Public Enum eNormViewerMode
        Idle
        Busy
    End Enum
    Private Enum eGDILNormMode
        Port1
        Port2
        BothSequential
        BothSimultaneous
        None
    End Enum
    Public Enum ePortState
        NoRequirements      ' GD+IL and PDA are not enabled
        OneDoneTwoNeeded    ' Only GD+IL for either 1 or 2 is required since its PDA is O.K.
        TwoDoneOneNeeded    ' Only PDA for either 1 or 2 required since its GD+IL is O.K.
        BothNeeded          ' Both GD+IL and PDA are required (i.e. GD+IL for port 1 may be needed and PDA for port 2 may be needed etc)
    End Enum
#End Region

#Region "Form Event Handlers "
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            Try
                .Title = "Normalization Mode"
                ' In the designer, only the title is set, so the docking, graph formatting and
                ' navigation setup below are skipped.
                If .DesignMode Then Exit Sub
                ' With port info docked at the bottom and the graphs at the top, Form_Resize only
                ' has to set pnlGraphs.Height to fill what is left.
                pnlPortInfo.Dock = DockStyle.Bottom
                pnlGraphs.Dock = DockStyle.Top
                ' The second setup column stays blank until FormatExternalParameters fills it.
                lblSetupInfoCol2.BackColor = Color.FromKnownColor(KnownColor.Control)
                lblSetupInfoCol2.Text = ""
                FormatGraphs()

                'Enable Ctrl-Alt-T functionality
                AddFrontPanelNavigation()

            Catch ex As Exception
                SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
            End Try
        End With
    End Sub

    Private Sub SetNumericLimits()
        Try
        Catch ex As Exception
            SendErrorToUI("Normalization Viewer: Error Setting Limits", EventLogEntryType.Error, True)
        End Try
    End Sub
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            ' The base class always receives True here. The caller's flag only decides whether
            ' btnNorm gets focus further down.
            MyBase.SettingsLoad(True)
            ' Setting Checked raises chkPDA_CheckedChanged, which writes the same value back to
            ' PDAEnabled.
            chkPDA.Checked = modStartUp.InstServer.NormState.NormalizationObj.PDAEnabled
            FormatGraphs()
            SetNumericLimits()
            ' Passing True refreshes the labels and runs the validator as well as the graphs.
            ReloadData(True)

            'Disable the toolbars for the normalization viewer.
            With modStartUp.MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With
            If FocusOnDefaultItem Then Me.btnNorm.Focus()

            'the UI setting of ports sets the unknownPort Mode
            Select Case modStartUp.InstServer.MeasState.MeasurementObj.Settings.PortMode
                Case ODACommon.ePortsEnabled.Port1
                    cmbPort.SelectedIndex = 0
                Case ODACommon.ePortsEnabled.Port2
                    cmbPort.SelectedIndex = 1
                Case ODACommon.ePortsEnabled.Both
                    cmbPort.SelectedIndex = 2
            End Select

        Catch ex As Exception
            modStartUp.InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Registers front-panel navigation neighbours for each control. btnAbort names itself in every
    ''' slot, so navigation stays on it, and the read-only text boxes all lead to BtnClose.
    ''' ChangeMode later re-registers the text boxes to point at whichever button is active.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(chkPDA, btnNorm, cmbPort, Nothing, Nothing)
        DefineNeighbors(cmbPort, chkPDA, btnNorm, Nothing, Nothing)
        DefineNeighbors(btnReset, cmbPort, chkPDA, BtnClose, btnNorm)
        DefineNeighbors(btnNorm, cmbPort, chkPDA, btnReset, BtnClose)
        DefineNeighbors(BtnClose, cmbPort, chkPDA, btnNorm, btnReset)
        DefineNeighbors(btnAbort, btnAbort, btnAbort, btnAbort, btnAbort)
        DefineNeighbors(txtModBias, BtnClose, BtnClose, BtnClose, BtnClose)
        DefineNeighbors(txtNormData1, BtnClose, BtnClose, BtnClose, BtnClose)
        DefineNeighbors(txtNormData2, BtnClose, BtnClose, BtnClose, BtnClose)

        Console.WriteLine("Done registering nav info")
    End Sub
#End Region

#Region "Display Routines"
    ''' <summary>
    ''' Appends one live sample to each of the four graphs. Argument order is port 1 power, port 2
    ''' power, port 1 group delay, port 2 group delay.
    ''' </summary>
    Public Sub PlotNewData(ByVal Power1 As Double, ByVal Power2 As Double, ByVal GroupDelay1 As Double, ByVal GroupDelay2 As Double)
        PlotNewPoint(Power1, AxCWGraphPower1)
        PlotNewPoint(Power2, AxCWGraphPower2)
        PlotNewPoint(GroupDelay1, AxCWGraphGD1)
        PlotNewPoint(GroupDelay2, AxCWGraphGD2)
    End Sub

    ''' <summary>
    ''' ChartY appends the value after the points already on the graph, so repeated calls build up a
    ''' running trace.
    ''' </summary>
    Private Sub PlotNewPoint(ByVal Value As Double, ByVal g As AxCWGraph)
        'Add this point to the graph.
        g.ChartY(Value)
    End Sub

    Private Sub FormatGraphs()
        Try
            FormatSingleGraph(AxCWGraphPower1)
            FormatSingleGraph(AxCWGraphPower2)
            FormatSingleGraph(AxCWGraphGD1)
            FormatSingleGraph(AxCWGraphGD2)
            AxCWGraphPower1.Caption = "Port 1: Gain/Loss (dB)"
            AxCWGraphPower2.Caption = "Port 2: Gain/Loss (dB)"
            AxCWGraphGD1.Caption = "Port 1: Group Delay (ps)"
            ' The ActiveX LineColor takes a Win32 COLORREF as UInt32, so the .NET colour goes
            ' through ColorTranslator.ToWin32 first. Only the group delay plots are recoloured.
            AxCWGraphGD1.Plots.Item(1).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Cyan))
            AxCWGraphGD2.Caption = "Port 2: Group Delay (ps)"
            AxCWGraphGD2.Plots.Item(1).LineColor = Convert.ToUInt32(ColorTranslator.ToWin32(Color.Cyan))
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error Formatting Graphs", EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub FormatSingleGraph(ByVal g As AxCWGraph)
        'Size the graph to fill whatever space is available
        g.Dock = DockStyle.Fill
    End Sub

#End Region

#Region "Menu and Control Button Event Handlers"
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Dim f As New NormClearDialog()
        ' Tab-space mode wraps the modal dialog, and the Finally block ends it and disposes the
        ' dialog even if ShowDialog throws.
        modStartUp.UIManager.FrontPanelBeginTabSpaceMode()
        Try
            f.ShowDialog(Me.FindForm)
        Finally
            modStartUp.UIManager.FrontPanelEndTabSpaceMode()
            f.Dispose()
        End Try
        ' Reloads with the default True so the graphs, labels and validator show any normalization
        ' the dialog cleared.
        ReloadData()
    End Sub
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Try
            closePanel()
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error during shutdown", EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the panels by hand. Example: a 800x600 panel with a 30-pixel title gives pnlBody
    ''' 760x460 at (20,34); the graph area is then split into halves of 380 pixels wide.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            'Get the available area under the panel's title bar
            Dim TopStuffHeight As Integer = Me.lblTitle.Height
            Dim newSize As New Size(Me.Width - 40, Me.Height - 110 - TopStuffHeight)
            Dim newPoint As New Point(20, TopStuffHeight + 4)
            pnlBody.Location = newPoint
            pnlBody.Size = newSize


            pnlGraphs.Height = pnlBody.Height - pnlPortInfo.Height 'Graphs fill space above Custom Parameter info in the standard location
            ' CInt rounds half to even, so an odd width such as 761 gives 380 for each half. The
            ' two halves can then fall one pixel short of the full width.
            pnlLeft.Width = CInt(pnlGraphs.Width / 2)
            pnlRight.Width = CInt(pnlGraphs.Width / 2)

            pnlLeftTop.Height = CInt(pnlGraphs.Height / 2)
            pnlLeftBottom.Height = CInt(pnlGraphs.Height / 2)
            pnlRightTop.Height = CInt(pnlGraphs.Height / 2)
            pnlRightBottom.Height = CInt(pnlGraphs.Height / 2)

            txtNormData1.Width = CInt(pnlGraphs.Width / 2)
            txtNormData2.Width = CInt(pnlGraphs.Width / 2)

            txtNormData1.Left = 0
            ' Places the port 2 text box directly after the port 1 box, which is half the graph
            ' width wide.
            txtNormData2.Left = CInt(pnlGraphs.Width / 2)

        Catch
            Console.WriteLine("Error Resizing Port Monitor")
        End Try
    End Sub

    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub
    Public Overrides Sub CleanUp()
        Try
            MyBase.CleanUp()
            ' Besides the base cleanup, the main form undoes the full-screen layout; this pairs
            ' with SettingsLoad hiding the toolbar and menu.
            modStartUp.MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

#Region "Graph/Data Refreshing"
    ''' <summary>
    ''' Builds the port summary text. The GD+IL line ends with a line break, while the PDA and
    ''' length entries share the second line, separated by padding spaces. GD+IL counts as present
    ''' when CheckValidFirstPoint accepts the GD raw data. PDA needs both the enabled flag and a
    ''' non-null array, and a fiber length of exactly 0 shows as N/A.
    ''' </summary>
    Private Function FormatPortInfo(ByVal thisPort As ODANormPort) As String

        'Display the measured parameters

        'Is there valid GD+IL correction data?
        If InstrumentServer.InstrumentServer.CheckValidFirstPoint(thisPort.GD.RawData) Then
            FormatPortInfo = "GD+IL Correction: " & CStr(thisPort.Time) & vbCrLf
        Else
            FormatPortInfo = "GD+IL Correction: N/A" & vbCrLf
        End If

        'Is there PDA correction?
        If thisPort.PDA.Enabled And Not thisPort.PDA.PDAArray Is Nothing Then
            FormatPortInfo = FormatPortInfo & "PDA Correction:    Exists                            "
        Else
            FormatPortInfo = FormatPortInfo & "PDA Correction:    N/A                               "
        End If


        'Get the length if any
        If thisPort.FiberLengthResults <> 0 Then
            ' For example, a length of 1.5 is shown as "Length: 1.50 m".
            FormatPortInfo = FormatPortInfo & "Length: " & thisPort.FiberLengthResults.ToString("#0.00") & " m"
        Else
            FormatPortInfo = FormatPortInfo & "Length: N/A"
        End If

    End Function
    ''' <summary>
    ''' Fills the two setup-info labels. Column 1 holds the range, laser mode, point count, IF
    ''' bandwidth, samples per point and length mode; column 2 holds the increment and RF modulation
    ''' frequency.
    ''' </summary>
    Private Sub FormatExternalParameters()
        'Generate a comprehensive string of all other parameters significant to normalization
        Dim st As Double
        Dim sp As Double
        Dim pts As Integer
        Dim i As Double
        Dim ptsSwept As Integer

        'Get the Normalization Range. If the execute spec from panel uses a custom norm range  ..
        If modStartUp.InstServer.NormState.NormalizationObj.CustomNormalizationRange Then
            st = modStartUp.InstServer.NormState.NormalizationObj.XStart
            sp = modStartUp.InstServer.NormState.NormalizationObj.XStop
            i = modStartUp.InstServer.NormState.NormalizationObj.IncrementSteppedMode
            ptsSwept = CType(modStartUp.InstServer.NormState.NormalizationObj.TracePointsSweptMode, Integer)
        Else            'else use the measurement settings range
            st = modStartUp.InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart
            sp = modStartUp.InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop
            i = modStartUp.InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode
            ptsSwept = CType(modStartUp.InstServer.MeasState.MeasurementObj.Settings.Resolution.TracePointsSweptMode, Integer)
        End If


        'if the laser is in swept mode then the INCREMENT parameter is not really stored in the 
        'TLS sweep mode/IncrementSweptMode. Rather, it can be computed from the relation: (Stop - start)/(TracePointsSwept - 1).
        Dim newText1, newText2 As String
        newText1 = "Norm Range:    " & st.ToString("#0.0000") & " - " & sp.ToString("#0.0000") & " nm"
        Dim sws As Integer
        Dim swsIncrement As Double
        If modStartUp.InstServer.MeasState.MeasurementObj.Settings.TLSMode = ODACommon.enumLaserMode.Swept Then
            sws = 1
            ' In swept mode the increment is derived from the range. Example: 1520 to 1570 nm with
            ' 5001 points gives 50 / 5000 = 0.01 nm. Samples per point is shown as 1 in this mode.
            swsIncrement = (sp - st) / (ptsSwept - 1)

            newText1 = newText1 & vbCrLf & "Laser Mode:     Swept"
            newText1 = newText1 & vbCrLf & "Trace Points:    " & ptsSwept.ToString
            newText2 = "Increment:      " & swsIncrement.ToString("#0.0000") & " nm"
        Else
            sws = modStartUp.InstServer.MeasState.MeasurementObj.Settings.Sensitivity.SamplesPerWavelengthStep
            ' In stepped mode the point count is derived from the range. Example: 1520 to 1570 nm
            ' at a 0.02 nm step gives 2500 + 1 = 2501 points. Rounding to 6 decimals first stops a
            ' float result such as 2499.9999999 from flooring to 2499.
            pts = CInt(Math.Floor(Math.Round((sp - st) / i, 6)) + 1)
            newText1 = newText1 & vbCrLf & "Laser Mode:     Stepped"
            newText1 = newText1 & vbCrLf & "Trace Points:    " & pts.ToString
            newText2 = "Increment:      " & i.ToString("#0.0000") & " nm"
        End If


        Dim rfmfString As String
        Dim rfmfFreq As Double
        If (modStartUp.InstServer.MeasState.MeasurementObj.Settings.Resolution.AutoRFModulationFrequency) Then
            rfmfString = "Auto"
        Else
            ' Dividing by 1,000,000 turns the stored frequency into MHz for display. Example:
            ' 2,500,000 is shown as "2.5 MHz".
            rfmfFreq = modStartUp.InstServer.MeasState.MeasurementObj.Settings.Resolution.RFModulationFrequency / 1000000
            rfmfString = rfmfFreq.ToString("#0.0") & " MHz"
        End If

        Dim newIF As String = "IF Bandwidth:   " & CStr(modStartUp.InstServer.MeasState.MeasurementObj.Settings.Sensitivity.IFBandwidth) & " Hz"
        Dim rfmfline As String = "RF Mod Freq: " & rfmfString

        Dim newSPWS As String = "Samples/Point: " & sws.ToString

        newText1 = newText1 & vbCrLf & newIF & vbCrLf & newSPWS
        newText2 = newText2 & vbCrLf & rfmfline


        ' Format the fibre length (could be disabled)
        Select Case modStartUp.InstServer.MeasState.MeasurementObj.Settings.Length.LengthMode
            Case ODALength.eLengthMode.Disabled
                newText1 = newText1 & vbCrLf & "Length Mode:   Disabled"
            Case ODALength.eLengthMode.Measure
                newText1 = newText1 & vbCrLf & "Length Mode:   Measured. Index of refraction, n = " & modStartUp.InstServer.MeasState.MeasurementObj.Settings.Length.IndexOfRefraction.ToString("#0.000")
        End Select


        lblSetupInfoCol1.Text = newText1
        lblSetupInfoCol2.Text = newText2

    End Sub

    Public Sub ReloadData(Optional ByVal bSweepComplete As Boolean = True)
        Me.Title = "Normalization Viewer"

        Dim oNorm As ODANormal = modStartUp.InstServer.NormState.NormalizationObj
        ' All four traces are read before the optional text refresh and plotted afterwards from
        ' these local references.
        Dim GD1Trace() As Double = oNorm.Results.Port1.GD.RawData
        Dim GD2Trace() As Double = oNorm.Results.Port2.GD.RawData
        Dim Pwr1Trace() As Double = oNorm.Results.Port1.Gain.RawData
        Dim Pwr2Trace() As Double = oNorm.Results.Port2.Gain.RawData
        'Refresh the text information only after a sweep has completed.
        If bSweepComplete Then
            txtModBias.Text = "Mod Bias: " & oNorm.ModBiasVoltage.RawDataValue.ToString("#0.00") & " V"
            txtModBias.Visible = True
            txtModBias.BringToFront()
            txtNormData1.Text = FormatPortInfo(oNorm.Results.Port1)
            txtNormData2.Text = FormatPortInfo(oNorm.Results.Port2)
            FormatExternalParameters()
            modStartUp.InstServer.NormalizationValidator.Validate()
        End If
        oNorm = Nothing


        ' Each port is plotted in its own Try, so a failure on port 1 does not stop port 2 from
        ' plotting. A port 1 failure is reported as a Warning, a port 2 failure as Information.
        Try
            PlotRefresh(Pwr1Trace, AxCWGraphPower1)
            PlotRefresh(GD1Trace, AxCWGraphGD1)
        Catch
            SendErrorToUI("No Data for Port 1", EventLogEntryType.Warning, True)
        End Try

        Try
            PlotRefresh(Pwr2Trace, AxCWGraphPower2)
            PlotRefresh(GD2Trace, AxCWGraphGD2)
        Catch
            SendErrorToUI("No Data for Port 2", EventLogEntryType.Information, True)
        End Try
    End Sub
    ''' <summary>
    ''' A null trace clears the graph. Otherwise the X axis comes from the results' XStart and
    ''' XStop, and the point spacing is the span divided by (points - 1). Example: 1520 to 1570 nm
    ''' with 2501 points gives a spacing of 0.02.
    ''' </summary>
    Private Sub PlotRefresh(ByVal TraceData() As Double, ByVal g As AxCWGraph)

        'Make sure there is data to plot
        If TraceData Is Nothing Then
            g.ClearData()
            Exit Sub
        End If

        'Note that normalization data arrays contain the same # of points (could be null).. so one buffer is enough. 
        Dim XStartPoint As Double
        Dim XStopPoint As Double
        Dim XIncrement As Double
        Dim rNorm As ODANormResults = modStartUp.InstServer.NormState.NormalizationObj.Results
        XStartPoint = rNorm.XStart
        XStopPoint = rNorm.XStop
        XIncrement = CDbl(XStopPoint - XStartPoint) / (TraceData.GetLength(0) - 1)
        rNorm = Nothing
        'and finally plot the graph
        g.PlotY(TraceData, XStartPoint, XIncrement)
        ' Axis 1 is pinned to the normalization range, and axis 2 autoscales to the plotted data.
        g.Axes.Item(1).SetMinMax(XStartPoint, XStopPoint)
        g.Axes.Item(2).AutoScaleNow()

    End Sub

    Private Sub btnNorm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNorm.Click
        Try
            StartNorm()
        Catch ex As Exception
            ' Any exception from the conflict check or the trigger is shown to the user through
            ' its message only.
            SendErrorToUI(ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

#Region "Generic control functions"
    ''' <summary>
    ''' Busy disables everything except Abort and focuses it; Idle reverses this and focuses Close.
    ''' The text boxes' neighbours are re-registered to the focused button, so navigation from them
    ''' lands on an enabled control.
    ''' </summary>
    Public Sub ChangeMode(ByVal Mode As ucNormalizationViewer.eNormViewerMode)
        Select Case Mode
            Case eNormViewerMode.Idle
                cmbPort.Enabled = True
                chkPDA.Enabled = True
                btnReset.Enabled = True
                btnNorm.Enabled = True
                btnAbort.Enabled = False
                BtnClose.Enabled = True

                BtnClose.Focus()
                DefineNeighbors(txtModBias, BtnClose, BtnClose, BtnClose, Nothing)
                DefineNeighbors(txtNormData1, BtnClose, BtnClose, BtnClose, Nothing)
                DefineNeighbors(txtNormData2, BtnClose, BtnClose, BtnClose, Nothing)

            Case eNormViewerMode.Busy
                cmbPort.Enabled = False
                chkPDA.Enabled = False
                btnReset.Enabled = False
                btnNorm.Enabled = False
                btnAbort.Enabled = True
                BtnClose.Enabled = False

                btnAbort.Focus()
                DefineNeighbors(txtModBias, btnAbort, btnAbort, btnAbort, Nothing)
                DefineNeighbors(txtNormData1, btnAbort, btnAbort, btnAbort, Nothing)
                DefineNeighbors(txtNormData2, btnAbort, btnAbort, btnAbort, Nothing)

        End Select
    End Sub
    Private Sub cmbPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPort.SelectedIndexChanged
        Dim ms As ODASettings = modStartUp.InstServer.MeasState.MeasurementObj.Settings
        ' Uses the same index mapping as StartNorm: only the graphs of the selected port or ports
        ' are enabled. An index of -1, meaning no selection, changes nothing.
        Select Case cmbPort.SelectedIndex
            Case 0
                AxCWGraphGD1.Enabled = True
                AxCWGraphPower1.Enabled = True
                AxCWGraphGD2.Enabled = False
                AxCWGraphPower2.Enabled = False
            Case 1
                AxCWGraphGD1.Enabled = False
                AxCWGraphPower1.Enabled = False
                AxCWGraphGD2.Enabled = True
                AxCWGraphPower2.Enabled = True
            Case 2
                AxCWGraphGD1.Enabled = True
                AxCWGraphPower1.Enabled = True
                AxCWGraphGD2.Enabled = True
                AxCWGraphPower2.Enabled = True
        End Select
        ms = Nothing
    End Sub
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        'Only abort if the instrument is not idle... 
        If modStartUp.InstServer.InstrumentState <> ODACommon.eInstrumentStatus.Idle Then
            modStartUp.InstServer.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into the normalization object straight away, so the next normalization
    ''' uses it.
    ''' </summary>
    Private Sub chkPDA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPDA.CheckedChanged
        If chkPDA.Checked Then
            modStartUp.InstServer.NormState.NormalizationObj.PDAEnabled = True
        Else
            modStartUp.InstServer.NormState.NormalizationObj.PDAEnabled = False
        End If
    End Sub


    Private Sub StartNorm()
        'enable the driver gain monitor control just in case we're in custom voltage
        modStartUp.InstServer.NormState.NormalizationObj.ModBiasVoltage.Enabled = True

        ' Save the port setting
        ' Force the current port config to allow the checking of the normalization alone.
        Dim ms As ODASettings = modStartUp.InstServer.MeasState.MeasurementObj.Settings
        ' Saves the real port mode so that the Finally block can put it back whatever the outcome.
        Dim portSelection As ODACommon.ePortsEnabled = ms.PortMode
        Try
            ' With no combo selection, the existing PortMode is used unchanged.
            Select Case cmbPort.SelectedIndex
                Case 0
                    ms.PortMode = ODACommon.ePortsEnabled.Port1
                Case 1
                    ms.PortMode = ODACommon.ePortsEnabled.Port2
                Case 2
                    ms.PortMode = ODACommon.ePortsEnabled.Both
            End Select

            ' Whether each port already holds a normalization is judged from its gain trace, not
            ' its group delay trace.
            Dim hasPortOneNorm As Boolean = InstrumentServer.InstrumentServer.CheckValidFirstPoint(modStartUp.InstServer.NormState.NormalizationObj.Results.Port1.Gain.RawData)
            Dim hasPortTwoNorm As Boolean = InstrumentServer.InstrumentServer.CheckValidFirstPoint(modStartUp.InstServer.NormState.NormalizationObj.Results.Port2.Gain.RawData)

            'Now if the settings are in conflict... then prompt the user to confirm a new norm.
            Dim reason As String
            ' NormPortSettingsConflict can fill reason, and that text is shown in the prompt.
            ' Cancel leaves the existing normalization alone and triggers nothing.
            If modStartUp.InstServer.NormPortSettingsConflict(hasPortOneNorm, hasPortTwoNorm, ms.PortMode, reason) Then
                modStartUp.UIManager.FrontPanelBeginTabSpaceMode()
                Dim res As MsgBoxResult = MsgBox("Normalization settings conflict between ports. " & vbCrLf & vbCrLf & reason & _
                    vbCrLf & "Press OK to clear the existing normalization and proceed" & vbCrLf & "Press Cancel to preserve the existing normalization", MsgBoxStyle.OKCancel Or MsgBoxStyle.Question, "Proceed with Normalization?")
                modStartUp.UIManager.FrontPanelEndTabSpaceMode()

                If res = MsgBoxResult.OK Then
                    'If the user clicked OK then trigger
                    modStartUp.InstServer.Trigger(ODACommon.enumAcquisitionMode.Normalization)
                End If
            Else
                'No conflict so trigger 
                modStartUp.InstServer.Trigger(ODACommon.enumAcquisitionMode.Normalization)
            End If
        Finally
            'switch back
            ms.PortMode = portSelection
            ms = Nothing
        End Try
    End Sub


#End Region

End Class
