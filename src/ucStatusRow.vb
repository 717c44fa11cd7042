' Drives a status strip control that shows the newest status messages, a progress bar with a
' countdown, and icons for laser output, laser settling, thermal control, normalization and knob
' granularity. Messages come from the instrument server, either pushed one at a time through
' LogStatus or rebuilt in full by SyncStatusLog, and are shown newest first. The progress panel
' and the message list share the row's width: showing or hiding the panel moves the list's left
' edge and then recomputes its width. Context menus on the icons send commands back to the
' instrument server or display, and StatusBarUpdateLocks removes or restores those menus to match
' the GUI and engine state. An expected sequence is ShowProgressBar, then StartProgressBar, then
' timer ticks or per-point steps, then HideProgressBar.
Imports System.Timers
Imports Agilent.RALVITRA.Ag86038x.UserInterface.DisplayUI
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent_InstrumentServer

Public Class ucStatusRow
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Private m_AbortNow As Boolean = False
    ''' <summary>
    ''' Milliseconds left on a timer-based run; StartProgressBar sets it and each progress tick
    ''' subtracts the timer interval from it.
    ''' </summary>
    Private m_TimeTilProgressBarCompletes As Integer
    ''' <summary>
    ''' Number of yellow flashes per attention blink; each flash takes two timer ticks, one yellow
    ''' and one normal.
    ''' </summary>
    Private BLINK_TOTAL As Integer = 4
    Private BLINK_DURATION As Integer = 500 'ms
    ''' <summary>
    ''' Counts blink half-cycles done; even values paint yellow, odd values paint the normal window
    ''' color.
    ''' </summary>
    Private blink_counter As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " LoadUsercontrol "

    Private Sub odaStatusBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            With Me.lvwStatus
                .Scrollable = True
                .View = View.Details
                .LabelEdit = False
                .HeaderStyle = ColumnHeaderStyle.None
                ' A single column with no header holds the summary text; its width is recomputed
                ' on every resize.
                .Columns.Add("", 200, HorizontalAlignment.Left)
            End With

            Me.lvwStatus.SmallImageList = MainForm.ilstSmallMessageType        'bind small image list with the listview

            ' The list starts at the progress panel's X so that it takes over the panel's space
            ' while the panel is hidden.
            Me.lvwStatus.Location = New System.Drawing.Point(Me.pnlProgress.Location.X, 4)

            ResizeStatusListView()

            Me.pnlProgress.Visible = False
            Me.TimerBlinkRate.Interval = BLINK_DURATION

        Catch
        End Try

    End Sub

#End Region

#Region " Resize Events "

    Private Sub odaStatusBar_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ResizeStatusListView()
        Catch
        End Try

    End Sub

    Private Sub ResizeStatusListView()

        Try

            Dim nWidth As Integer
            ' Width left after the list's left edge, which moves when the progress panel is shown
            ' or hidden.
            nWidth = Me.Size.Width - Me.lvwStatus.Location.X
            ' Fixed 23-pixel height keeps one row visible; 3 pixels of gap are left before the
            ' right-hand icon panel.
            Me.lvwStatus.Size = New Size(nWidth - Me.pnlIconsRight.Size.Width - 3, 23)
            ' The column is 27 pixels narrower than the list, which leaves room for the vertical
            ' scroll bar.
            Me.lvwStatus.Columns.Item(0).Width = Me.lvwStatus.Size.Width - 27
            ' Toggling Scrollable off and on makes the list view refresh its scroll bars for the
            ' new size. Mono adds a horizontal bar to the vertical one of a list without header,
            ' which leaves no room for the row, so there the list does not scroll.
            Me.lvwStatus.Scrollable = False
            Me.lvwStatus.Scrollable = Type.GetType("Mono.Runtime") Is Nothing
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " MenuAndIconHandlers "

    Private Sub itmStatusView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmStatusView.Click

        ' Raises the same action as the front-panel status-log key, so the menu and the key behave
        ' the same way.
        UIManager.AnnounceButtonPress(KeyCodes.FPKEY.SYS_STATUSLOG)

    End Sub

    Private Sub TimerProgressBar_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerProgressBar.Tick
        'time to evaluate if the progress bar is done or not

        AdvanceProgressBar()

    End Sub
#End Region '

#Region "Status Log Message Display Methods "
    Public Sub ClearStatusLog()

        InstServer.ClearStatusLog()

    End Sub

    Public Sub SyncStatusLog()

        Dim Entry As ODACommon.StatusEntry
        Me.lvwStatus.Items.Clear()

        For Each Entry In InstServer.StatusLogEntries
            ' Inserting each entry at index 0 reverses the server's order, so the server's last
            ' entry ends up on top and its first entry at the bottom.
            Me.lvwStatus.Items.Insert(0, Entry.Summary, MainForm.ConvertMessageTypeToImageIndex(Entry.MessageType))
        Next

    End Sub

    ''' <summary>
    ''' Puts a new message on the top row, sets its tooltip, and optionally starts the yellow
    ''' attention blink; any exception is swallowed so that a logging failure never reaches the
    ''' caller.
    ''' </summary>
    Public Sub LogStatus(ByVal MessageType As System.Diagnostics.EventLogEntryType, ByVal Summary As String, Optional ByVal Details As String = "", Optional ByVal AttentionBlink As Boolean = False, Optional ByVal WindowsEventLog As Boolean = False)

        Try
            'THIS IS PART OF A HACK BECAUSE THE INSTSERVER IS FORCING THIS METHOD DIRECTLY AND THERE IS NO WAY TO CLEAR
            'ALL OF THE MESSAGES. ALSO, DUE TO THE ORDER OF INSTSERVER VS. GUI STARTUP... THIS DOES NOTHING AT STARTUP IN 
            'REMOTE MODE. WE NEED TO MODIFY THE INSTSERVER DLL.. AND GIVE IT AN ENGINE EVENT THAT CLEARS THE STATUS LOCALLY.
            'AND GIVE IT EVENT HANDLING IN GUI TO EXTERN CALLS TO CLEAR THE LOG 
            If Summary = "Cleared Status Log" Then Me.lvwStatus.Items.Clear()

            Dim ImageIndex As Integer = MainForm.ConvertMessageTypeToImageIndex(MessageType)

            ' A message without AttentionBlink cancels any blink still running from an earlier
            ' message.
            If AttentionBlink Then
                TimerBlinkRate.Enabled = True
            Else
                StopBlinking()
            End If

            Me.ToolTip1.SetToolTip(Me.lvwStatus, Summary)
            Me.lvwStatus.Items.Insert(0, Summary, ImageIndex)

            ' When the server's log overflows, its first entry is the displacement notice, and
            ' this block keeps that notice pinned as the bottom row of the list.
            Dim Entries As ODACommon.StatusEntry() = InstServer.StatusLogEntries

            If Entries(0).Summary = "Maximum Entries Exceeded. Oldest messages displaced by new messages." Then
                ' If the notice is already at the bottom, dropping the row above it removes the
                ' oldest real message; otherwise the oldest row is swapped for the notice, shown
                ' with the warning icon.
                If Me.lvwStatus.Items.Item(Me.lvwStatus.Items.Count - 1).Text = Entries(0).Summary Then
                    Me.lvwStatus.Items.RemoveAt(Me.lvwStatus.Items.Count - 2)
                Else
                    Me.lvwStatus.Items.RemoveAt(Me.lvwStatus.Items.Count - 1)
                    Me.lvwStatus.Items.Add(Entries(0).Summary, MainForm.ConvertMessageTypeToImageIndex(EventLogEntryType.Warning))
                End If
            End If

            ' Scrolls back to the top so the message just inserted is the one in view.
            Me.lvwStatus.EnsureVisible(0)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub StopBlinking()

        Me.lvwStatus.BackColor = Color.FromKnownColor(KnownColor.Window)
        Me.TimerBlinkRate.Enabled = False
        ' Resetting the counter lets the next AttentionBlink run a full sequence of flashes.
        System.Threading.Interlocked.Exchange(blink_counter, 0)

    End Sub

    Private Sub TimerBlinkRate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerBlinkRate.Tick
        ' With a total of 4 and a 500 ms interval, counts 0 to 7 alternate yellow and normal, and
        ' at count 8 the value 8/2 reaches 4 and blinking stops: four flashes over about 4.5
        ' seconds.
        If blink_counter / 2 >= BLINK_TOTAL Then

            StopBlinking()

        Else

            If blink_counter Mod 2 = 0 Then

                Me.lvwStatus.BackColor = Color.FromKnownColor(KnownColor.Yellow)

            Else

                Me.lvwStatus.BackColor = Color.FromKnownColor(KnownColor.Window)

            End If

            System.Threading.Interlocked.Increment(blink_counter)

        End If
    End Sub

#End Region

    Public Sub SetLambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As ODACommon.enumTLSSettlingProbability)
        ' A probability not listed here leaves the previous icon in place, but the tooltip is
        ' still updated.
        Select Case eProbability
            Case ODACommon.enumTLSSettlingProbability.SettlingImminent
                Me.picLambdaZero.Image = Me.ilstLaserSettling.Images.Item(0)
            Case ODACommon.enumTLSSettlingProbability.SettlingHighlyLikely
                Me.picLambdaZero.Image = Me.ilstLaserSettling.Images.Item(1)
            Case ODACommon.enumTLSSettlingProbability.SettlingLeastLikely
                Me.picLambdaZero.Image = Me.ilstLaserSettling.Images.Item(2)
        End Select

        Me.ToolTip1.SetToolTip(Me.picLambdaZero, "Estimated time until next TLS Settling: " & dTimeRemaining.ToString & " minutes")

    End Sub

    Private Sub itmLaserOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLaserOff.Click
        UIManager.LaserState(ODACommon.enumOnOff.OFF, False)
    End Sub

    Private Sub LaserOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLaserOn.Click
        UIManager.LaserState(ODACommon.enumOnOff.ON, False)
    End Sub

    Public Sub SetLaserIconState(ByVal Value As ODACommon.enumOnOff)

        ' Any value other than ON shows the off icon and checks the Off menu item.
        If Value = ODACommon.enumOnOff.ON Then
            Me.picLaserStatus.Image = Me.ilstLaserIcons.Images.Item(0)
            Me.itmLaserOff.Checked = False
            Me.itmLaserOn.Checked = True
        Else
            Me.picLaserStatus.Image = Me.ilstLaserIcons.Images.Item(1)
            Me.itmLaserOff.Checked = True
            Me.itmLaserOn.Checked = False
        End If

    End Sub

    Public Sub StartProgressBar(ByVal MilliSecondsToFinish As Integer, Optional ByVal bTimerBased As Boolean = True)

        ' When no form in the application is active, the containing form is activated before the
        ' slide is updated.
        If System.Windows.Forms.Form.ActiveForm Is Nothing Then
            Me.FindForm.Activate()
        End If

        Dim sTime As String
        ' Formats the estimate with rounding; for example 45000 gives "45 sec", 90000 gives "2
        ' min" (1.5 rounded by "#0"), and 5400000 gives "1.5 hrs".
        Select Case MilliSecondsToFinish
            Case Is < 1000
                sTime = " < 1 sec"
            Case Is < 60000
                sTime = (MilliSecondsToFinish / 1000).ToString("#0") & " sec"
            Case Is < 3600000
                sTime = (MilliSecondsToFinish / 1000 / 60).ToString("#0") & " min"
            Case Else
                sTime = (MilliSecondsToFinish / 1000 / 60 / 60).ToString("#0.0") & " hrs"
        End Select

        Me.AxCWSlide1.Caption = "Estimated Time: " & sTime
        Me.ToolTip1.SetToolTip(Me.AxCWSlide1, "Estimated Time: " & sTime)

        Me.m_TimeTilProgressBarCompletes = MilliSecondsToFinish

        ' In timer mode the axis runs in milliseconds and each tick advances it by the timer
        ' interval; in the other mode the timer is not started, so the caller must call
        ' AdvanceProgressBar1Step once per point and the remaining-time text is not updated.
        If bTimerBased Then
            Me.AxCWSlide1.Axis.Minimum = 0
            Me.AxCWSlide1.Axis.Maximum = MilliSecondsToFinish
            Me.TimerProgressBar.Start()
        Else
            Dim Settings As Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODASettings
            Settings = InstServer.MeasState.MeasurementObj.Settings()

            Me.AxCWSlide1.Axis.Minimum = 0
            ' Number of stepped points including both ends; for example start 0, stop 10 and
            ' increment 0.5 give 10 / 0.5 + 1 = 21 steps.
            Me.AxCWSlide1.Axis.Maximum = (Settings.XAxisParams.XAxisStop - Settings.XAxisParams.XAxisStart) / Settings.Resolution.IncrementSteppedMode + 1
        End If

    End Sub

    Public Sub AdvanceProgressBar1Step()

        Me.AxCWSlide1.Value += 1

    End Sub

    Public Sub ShowProgressBar()

        ' Resetting first disables the timer and zeroes the slide, so StartProgressBar must come
        ' after this call for the countdown to run.
        ResetProgressBar()
        Me.pnlProgress.Visible = True
        ' Moves the list to just right of the now-visible panel; ResizeStatusListView then shrinks
        ' it to fit.
        Me.lvwStatus.Location = New System.Drawing.Point(Me.pnlProgress.Location.X + Me.pnlProgress.Size.Width, 4)
        ResizeStatusListView()

    End Sub

    Public Sub HideProgressBar()

        Try
            Me.TimerProgressBar.Stop()
            ' The form's cursor is reset as well, since the run may have ended with a busy cursor.
            Me.FindForm.Cursor = Cursors.Arrow
            Me.pnlProgress.Visible = False
            Me.lvwStatus.Location = New System.Drawing.Point(Me.pnlProgress.Location.X, 4)
            ResizeStatusListView()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub ResetProgressBar()

        If System.Windows.Forms.Form.ActiveForm Is Nothing Then
            Me.FindForm.Activate()
        End If

        Me.AxCWSlide1.Value = 0
        Me.AxCWSlide1.Caption = "Estimated Time:"
        Me.ToolTip1.SetToolTip(Me.AxCWSlide1, "Estimated Time:")
        Me.TimerProgressBar.Enabled = False
        Me.txtTimeRemaining.Text = ""

    End Sub

    Private Sub AdvanceProgressBar()
        'This method should be called only from the progress bar tick event.

        Me.m_TimeTilProgressBarCompletes = m_TimeTilProgressBarCompletes - Me.TimerProgressBar.Interval

        ' The slide only advances while a full interval still fits, so it can stop short of the
        ' maximum when the maximum is not a multiple of the interval.
        If Me.AxCWSlide1.Value + Me.TimerProgressBar.Interval <= Me.AxCWSlide1.Axis.Maximum Then
            Me.AxCWSlide1.Value = Me.AxCWSlide1.Value + Me.TimerProgressBar.Interval
        End If

        ' TimeSpan ticks are 100 ns, so milliseconds are scaled by 10000; for example 125500 ms
        ' shows "2:05", 3725000 ms shows "1:02:05", and 4300 ms shows "4.3 s".
        Dim TimeRemaining As TimeSpan = New TimeSpan(Me.m_TimeTilProgressBarCompletes * 10000.0)
        With TimeRemaining
            ' Math.Abs keeps the choice of format correct after the estimate passes zero and the
            ' components turn negative; for example -500 ms shows "-0.5 s".
            If Math.Abs(.Hours) > 0 Then
                Me.txtTimeRemaining.Text = .Hours & ":" & Format(.Minutes, "00") & ":" & Format(.Seconds, "00")
            ElseIf Math.Abs(.Minutes) > 0 Then
                Me.txtTimeRemaining.Text = .Minutes & ":" & Format(.Seconds, "00")
            Else
                Me.txtTimeRemaining.Text = Format(.Seconds + .Milliseconds / 1000, "0.0") & " s"
            End If
        End With

    End Sub

    Public Sub SetHeaterControlCode(ByVal eHeaterCode As Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon.enumHeaterCode, ByVal sDebugMessage As String)

        ' Heater codes not listed leave the icon unchanged, while the tooltip always takes the
        ' latest debug message.
        Select Case eHeaterCode
            Case ODACommon.enumHeaterCode.eHeaterCodeErrorBadModeChange, ODACommon.enumHeaterCode.eHeaterCodeErrorBadLocked
                SetHeaterControlPic(eHeaterMode.Unstable)
            Case ODACommon.enumHeaterCode.eHeaterCodeErrorNoLock, ODACommon.enumHeaterCode.eHeaterCodeErrorOutOfThermalControl
                SetHeaterControlPic(eHeaterMode.Unknown)
            Case ODACommon.enumHeaterCode.eHeaterCodeLocked
                SetHeaterControlPic(eHeaterMode.Stable)
        End Select

        Me.ToolTip1.SetToolTip(Me.picThermalControl, sDebugMessage)

    End Sub

    Private Sub itmNewSetPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmNewSetPoint.Click
        InstServer.FindHeaterSetPoint()

    End Sub

    Private Sub itmLambdaZeroNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmLambdaZeroNow.Click
        InstServer.ForceLambdaZero()

    End Sub

    Private Sub SetHeaterControlPic(ByVal HeaterMode As eHeaterMode)

        Select Case HeaterMode
            Case eHeaterMode.Stable
                Me.picThermalControl.Image = Me.ilstThermalControlIcons.Images.Item(0)
            Case eHeaterMode.Unknown
                Me.picThermalControl.Image = Me.ilstThermalControlIcons.Images.Item(1)
            Case eHeaterMode.Unstable
                Me.picThermalControl.Image = Me.ilstThermalControlIcons.Images.Item(2)
        End Select

    End Sub

    Public Sub SetNormIconState(ByVal NormState As NormalizationValidator.eNormalzationState)

        ' Any state other than Good or Bad uses the Bad icon together with a "questionable"
        ' tooltip.
        Select Case NormState
            Case NormalizationValidator.eNormalzationState.Good
                Me.picNorm.Image = Me.ilstNormIcons.Images.Item(0)
                Me.ToolTip1.SetToolTip(Me.picNorm, "Normalization is valid for the current measurement settings.")
            Case NormalizationValidator.eNormalzationState.Bad
                Me.picNorm.Image = Me.ilstNormIcons.Images.Item(1)
                Me.ToolTip1.SetToolTip(Me.picNorm, "Normalization is invalid for the current measurement settings.")
            Case Else
                Me.picNorm.Image = Me.ilstNormIcons.Images.Item(1)
                Me.ToolTip1.SetToolTip(Me.picNorm, "Normalization is questionable for the current measurement settings.")
        End Select

    End Sub

    ''' <summary>
    ''' Image index 1 is the coarse icon and index 0 the fine icon; the two menu checks always
    ''' mirror the icon.
    ''' </summary>
    Public Sub SetRPGIconState(ByVal bIsCoarse As Boolean)

        If bIsCoarse Then
            Me.picRPGMode.Image = Me.ilstRPGMode.Images.Item(1)
            Me.ToolTip1.SetToolTip(Me.picRPGMode, "RPG knob granularity is set to Coarse.")
            Me.itmFine.Checked = False
            Me.itmCoarse.Checked = True
        Else
            Me.picRPGMode.Image = Me.ilstRPGMode.Images.Item(0)
            Me.ToolTip1.SetToolTip(Me.picRPGMode, "RPG knob granularity is set to Fine.")
            Me.itmFine.Checked = True
            Me.itmCoarse.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Locking removes the context menu from each region whose flag is set in Areas, and unlocking
    ''' restores it.
    ''' </summary>
    Private Sub SetStatusBarMode(ByVal Areas As eRegions, ByVal ElementState As eElementState)

        ' All is expanded to 254, which sets every other region bit; for example passing All makes
        ' every test below true.
        If (Areas And eRegions.All) Then Areas = 255 - eRegions.All

        If (Areas And eRegions.MessageArea) Then
            If ElementState = eElementState.Locked Then
                Me.lvwStatus.ContextMenu = Nothing
            Else
                Me.lvwStatus.ContextMenu = Me.mnuStatusArea
            End If
        End If

        If (Areas And eRegions.LaserOutput) Then
            If ElementState = eElementState.Locked Then
                Me.picLaserStatus.ContextMenu = Nothing
            Else
                Me.picLaserStatus.ContextMenu = Me.mnuLaserStatus
            End If
        End If

        If (Areas And eRegions.LaserSettling) Then
            If ElementState = eElementState.Locked Then
                Me.picLambdaZero.ContextMenu = Nothing
            Else
                Me.picLambdaZero.ContextMenu = Me.mnuLambdaZero
            End If
        End If

        ' No menu is ever assigned here, so unlocking leaves the normalization icon unchanged.
        If (Areas And eRegions.NormIcon) Then
            If ElementState = eElementState.Locked Then
                Me.picNorm.ContextMenu = Nothing
            End If
        End If

        ' Only the knob-mode icon is also disabled when locked, which keeps its double-click from
        ' toggling the mode.
        If (Areas And eRegions.RPGIcon) Then
            If ElementState = eElementState.Locked Then
                Me.picRPGMode.ContextMenu = Nothing
                Me.picRPGMode.Enabled = False
            Else
                Me.picRPGMode.ContextMenu = Me.mnuRPGMode
                Me.picRPGMode.Enabled = True
            End If
        End If

        If (Areas And eRegions.ThermalControl) Then
            If ElementState = eElementState.Locked Then
                Me.picThermalControl.ContextMenu = Nothing
            Else
                Me.picThermalControl.ContextMenu = Me.mnuThermalControl
            End If
        End If

    End Sub

    Public Sub StatusBarUpdateLocks()

        ' Remote control locks everything; in local control, engine states not listed keep their
        ' current locks.
        Select Case UIManager.GUIState
            Case DisplayUI.eGUIState.Remote
                SetStatusBarMode(eRegions.All, eElementState.Locked)
            Case Else
                Select Case InstServer.EngineState
                    Case ODACommon.enumEngineState.StateFinished
                        If UIManager.GetPanelType(UIManager.CurrentPanel) = eGUIState.Local_FullPanel Then
                            ' Unlocking everything first and then locking 4 + 16 (message area and
                            ' normalization icon) leaves only those two locked; running the calls
                            ' in the other order would undo the locks.
                            SetStatusBarMode(eRegions.All, eElementState.Unlocked)
                            SetStatusBarMode(eRegions.MessageArea + eRegions.NormIcon, eElementState.Locked)
                        Else
                            SetStatusBarMode(eRegions.All, eElementState.Unlocked)
                        End If
                        Me.Cursor = Cursors.Arrow
                    Case ODACommon.enumEngineState.StateMeasurementPending, ODACommon.enumEngineState.StateMeasurementInProgress
                        SetStatusBarMode(eRegions.All, eElementState.Locked)
                    Case ODACommon.enumEngineState.StateInstrumentIdle
                        SetStatusBarMode(eRegions.All, eElementState.Locked)
                        ' While the instrument is idle, the laser output menu is the only one
                        ' available.
                        SetStatusBarMode(eRegions.LaserOutput, eElementState.Unlocked)
                        Me.Cursor = Cursors.Arrow
                End Select
        End Select

    End Sub

    Private Sub itmFine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmFine.Click
        ' These handlers only set the display's mode; the icon and the menu checks change only
        ' when SetRPGIconState is called.
        ODADisp.RPGCoarseMode = False
    End Sub

    Private Sub itmCoarse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmCoarse.Click
        ODADisp.RPGCoarseMode = True
    End Sub

    Private Sub picRPGMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRPGMode.DoubleClick
        ODADisp.RPGCoarseMode = Not ODADisp.RPGCoarseMode
    End Sub

    Private Enum eElementState As Integer
        Locked = 1
        Unlocked = 2
    End Enum

#Region " Heater mode icon state "
    Private Enum eHeaterMode
        Stable
        Unknown
        Unstable
    End Enum

#End Region

    ''' <summary>
    ''' Each value is a separate bit so regions can be added together, as in MessageArea + NormIcon
    ''' = 20; All is a marker that SetStatusBarMode expands, and ProgressBar has no branch there.
    ''' </summary>
    Private Enum eRegions As Integer
        All = 1
        ProgressBar = 2
        MessageArea = 4
        RPGIcon = 8
        NormIcon = 16
        LaserSettling = 32
        ThermalControl = 64
        LaserOutput = 128
    End Enum

End Class
