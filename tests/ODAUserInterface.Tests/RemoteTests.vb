' Drives the running program from outside its window. A client gets the program's published
' RemoteControl over HTTP remoting; it connects, takes remote control, sweeps, saves and recalls.
' Front-panel key and knob messages go straight into the main window's message handler. Every test
' shares the one program started by ProgramFixture through the "Program" collection. Each test
' therefore first waits for the idle display and, in Finally blocks, leaves remote mode,
' disconnects and closes the panels it opened, because the next test sees the same state. Checks
' of controls run on the program's UI thread through OnUI.
Imports System.Linq
Imports System.Threading
Imports Agilent.RALVITRA.Ag86038x.RemoteServices
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Outside the window: a remote client on the HTTP remoting channel (J41) and the front panel's
''' key and knob messages through formMain.WndProc (J40).
''' </summary>
<Collection("Program")>
Public Class RemoteTests
    ''' <summary>
    ''' The parameter only makes xUnit hand over the shared program. The wait is needed because that
    ''' program is shared and an earlier test may still be finishing a measurement or a panel
    ''' change.
    ''' </summary>
    Public Sub New(ByVal program As ProgramFixture)
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 30)
    End Sub

    ''' <summary>The program's published RemoteControl, reached over HTTP remoting on localhost.</summary>
    Private Shared Function Client() As RemoteControl
        ' Activator.GetObject only builds a remoting proxy and makes no network call, so a wrong
        ' port or URI first shows up at the first request. The port is the same RemotingPort the
        ' fixture put in the environment before starting the program.
        Return CType(Activator.GetObject(GetType(RemoteControl), "http://localhost:" & ProgramFixture.RemotingPort & "/RemoteControl.soap"), RemoteControl)
    End Function

    ''' <summary>Delivers a front-panel message to the main window as the front-panel service does.</summary>
    Private Shared Sub FrontPanel(ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
        ' WndProc drops a key that follows the previous one within 0.1 s.
        Thread.Sleep(150)
        ' OnMessage on the form's WindowTarget runs the form's window procedure on the UI thread,
        ' so WndProc handles the message as it would one the front-panel service delivered.
        ProgramFixture.OnUI(Sub() MainForm.WindowTarget.OnMessage(Message.Create(MainForm.Handle, msg, New IntPtr(wParam), New IntPtr(lParam))))
    End Sub

    ''' <summary>
    ''' The key code travels in LParam's high word with wParam zero. For example, key code 5 is sent
    ''' as 5 &lt;&lt; 16 = 327680.
    ''' </summary>
    Private Shared Sub FrontPanelKey(ByVal key As Integer)
        FrontPanel(WM_TS_FPKEY, 0, key << 16)
    End Sub

    ''' <summary>
    ''' Skips the entries that existed before the action, so only lines logged by the test's own
    ''' request are searched. A count at or past the end gives an empty array.
    ''' </summary>
    Private Shared Function SummariesAfter(ByVal count As Integer) As String()
        Return InstServer.StatusLogEntries.Skip(count).Select(Function(s) s.Summary).ToArray()
    End Function

    ' J41
    <Fact>
    Public Sub RemoteClientTakesControlStartsSweepAndSavesState()
        ' The client states the program's own ProductVersion, so the major.minor comparison
        ' matches.
        Dim rc As RemoteControl = Client()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "remote-test.oda")
        ' File.Delete does nothing when the file is absent, so this only clears a leftover that
        ' could make the Exists checks pass by themselves.
        IO.File.Delete(file)
        Try
            rc.Connect("test-client", rc.ProductVersion)
            ProgramFixture.WaitFor(Function() rc.Connected, 10)
            ' Remote mode is requested only after Connected is seen, and the GUI switches to
            ' Remote asynchronously, hence the wait before checking the remoted panel and the
            ' client name it shows.
            rc.RequestAnnounceRemote(True)
            ProgramFixture.WaitFor(Function() UIManager.GUIState = DisplayUI.eGUIState.Remote, 10)
            Assert.True(ProgramFixture.OnUI(Function() MainForm.pnlRemoted.Visible AndAlso MainForm.lblRemoteComputer.Text = "test-client"))

            ' The result is discarded so that the notifications gathered below all come after the
            ' sweep request.
            rc.ReadNotifications()
            rc.RequestStartSweep()
            Dim notes As New List(Of String)
            ' Each poll appends the batch just read to the list. The loop stops on the completion
            ' message, and the later check then looks for the earlier in-progress message in the
            ' same accumulated list.
            ProgramFixture.WaitFor(Function()
                                       notes.AddRange(rc.ReadNotifications())
                                       Return notes.Any(Function(n) n.Contains("TriggerProgress Complete Measure"))
                                   End Function, 20)
            Assert.Contains(notes, Function(n) n.Contains("SweepProgress InProgress"))
            Assert.True(rc.LastDataIndexPort1 > 0)

            ' The program's paths are Windows paths (backslashes), mapped by MONO_IOMAP.
            Assert.True(rc.RequestSave(file.Replace("/"c, "\"c)))
            Assert.True(IO.File.Exists(file))
            IO.File.Delete(file)
            Assert.True(rc.RequestSave(file))           ' forward slashes
            Assert.True(IO.File.Exists(file))
        Finally
            ' Remote mode is dropped and the GUI seen to leave Remote before disconnecting, even
            ' when an assertion failed, so later tests get a locally controlled program.
            rc.RequestAnnounceRemote(False)
            ProgramFixture.WaitFor(Function() UIManager.GUIState <> DisplayUI.eGUIState.Remote, 10)
            rc.Disconnect()
            IO.File.Delete(file)
        End Try
        Assert.False(ProgramFixture.OnUI(Function() MainForm.pnlRemoted.Visible))
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 10)
    End Sub

    ' RemoteServer.ClientConnected: only major.minor of the client's version must match the program's.
    <Theory>
    <InlineData(".77", False)>
    <InlineData("", False)>
    <InlineData("X.1", True)>
    <InlineData("X", True)>
    Public Sub ClientVersionWarnsOnlyWhenMajorMinorDiffers(ByVal suffix As String, ByVal warns As Boolean)
        Dim rc As RemoteControl = Client()
        Dim v As New Version(MainForm.ProductVersion)
        Dim version As String = v.Major & "." & v.Minor & suffix
        If suffix.StartsWith("X") Then version = v.Major & "." & (v.Minor + 1) & suffix.Substring(1)
        ' A fresh name per run means the log search matches only this connection, although the log
        ' still holds entries from earlier tests.
        Dim name As String = "version-client-" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim before As Integer = InstServer.StatusLogEntries.Length
        rc.Connect(name, version)
        Try
            ProgramFixture.WaitFor(Function() SummariesAfter(before).Contains("Client connected. Machine name = " & name), 10)
            ' The connect entry may be logged before the version check's entry, so the short pause
            ' lets a warning arrive before the test asserts that none came.
            Thread.Sleep(300)
            Assert.Equal(warns, SummariesAfter(before).Any(Function(s) s.StartsWith("RemotingClient software version is incompatable")))
        Finally
            rc.Disconnect()
        End Try
    End Sub

    ' RemoteServer Save/Recall: a missing folder or file goes back to the client as an error.
    <Fact>
    Public Sub RemoteSaveToMissingFolderAndRecallOfMissingFileFailAtTheClient()
        Dim rc As RemoteControl = Client()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), "no-such-dir-" & Guid.NewGuid().ToString("N"))
        ' Record.Exception returns the thrown exception instead of failing. If the request did not
        ' throw, ex is Nothing and reading Message fails the test.
        Dim ex As Exception = Record.Exception(Sub() rc.RequestSave((missing & "/state.oda").Replace("/"c, "\"c)))
        Assert.Contains("does not exist", ex.Message)
        ex = Record.Exception(Sub() rc.RequestRecall((missing & ".oda").Replace("/"c, "\"c)))
        Assert.Contains("does not exist", ex.Message)
        ' Both failed requests must leave BlockUntilUIDone false.
        Assert.False(rc.BlockUntilUIDone)
    End Sub

    ' DisplayUI.AnnounceButtonPress: in remote mode the front panel only gives Local (and laser off).
    <Fact>
    Public Sub InRemoteModeFrontPanelKeysAreIgnoredExceptLocal()
        Dim rc As RemoteControl = Client()
        rc.Connect("key-client", rc.ProductVersion)
        Try
            rc.RequestAnnounceRemote(True)
            ProgramFixture.WaitFor(Function() UIManager.GUIState = DisplayUI.eGUIState.Remote, 10)
            ' Neither key may take effect while remoted: the engine stays idle and no panel opens.
            FrontPanelKey(KeyCodes.FPKEY.DISP_X)
            FrontPanelKey(KeyCodes.FPKEY.ACTION_MEASURE)
            Thread.Sleep(300)
            Assert.Equal(enumEngineState.Idle, InstServer.EngineState)
            Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
            ' The Local key is the exception. It must end remote mode both in the GUI and as the
            ' client sees it.
            FrontPanelKey(KeyCodes.FPKEY.SYS_LOCAL)
            ProgramFixture.WaitFor(Function() UIManager.GUIState <> DisplayUI.eGUIState.Remote, 5)
            ProgramFixture.WaitFor(Function() Not rc.RemoteMode, 5)
        Finally
            ' Remote is only turned off here when the Local key failed to do it.
            If UIManager.GUIState = DisplayUI.eGUIState.Remote Then rc.RequestAnnounceRemote(False)
            rc.Disconnect()
        End Try
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 10)
    End Sub

    ' J40
    <Fact>
    Public Sub FrontPanelKeyOpensPanelKnobChangesFocusedValueAndKeysTypeFileName()
        FrontPanelKey(KeyCodes.FPKEY.DISP_X)
        ProgramFixture.WaitFor(Function() UIManager.CurrentPanel = DisplayUI.PanelName.dispXScale, 5)
        Dim start As Double = ProgramFixture.OnUI(Function() CDbl(MainForm.UcXScale1.AxNumStart.Value))
        Try
            Assert.True(ProgramFixture.OnUI(Function() MainForm.UcXScale1.ActiveControl Is MainForm.UcXScale1.AxNumStart))
            ' A knob message carries its click count in wParam: +1 raises the focused value by one
            ' step, and -1 takes it back to the start within 6 decimal places.
            FrontPanel(WM_TS_FPRPG, 1, 0)
            Assert.True(ProgramFixture.OnUI(Function() CDbl(MainForm.UcXScale1.AxNumStart.Value)) > start)
            FrontPanel(WM_TS_FPRPG, -1, 0)
            Assert.Equal(start, ProgramFixture.OnUI(Function() CDbl(MainForm.UcXScale1.AxNumStart.Value)), 6)
            ' Coarse mode: each click moves the range's StepRPG times the fine step.
            FrontPanelKey(KeyCodes.FPKEY.NUM_FINE_COARSE)
            Assert.True(ODADisp.RPGCoarseMode)
            FrontPanel(WM_TS_FPRPG, 1, 0)
            FrontPanel(WM_TS_FPRPG, 1, 0)
            ' Worked example: with a fine step of 0.1, two coarse clicks move the start by 2 × 10
            ' × 0.1 = 2.
            Dim fine As Double = ProgramFixture.OnUI(Function() CDbl(MainForm.UcXScale1.AxNumStart.IncDecValue))
            Assert.Equal(start + 2 * 10 * fine, ProgramFixture.OnUI(Function() CDbl(MainForm.UcXScale1.AxNumStart.Value)), 6)
        Finally
            ' Coarse mode and the start value are reset directly, so later tests get fine knob
            ' steps and the original axis even if an assertion failed.
            ODADisp.RPGCoarseMode = False
            ProgramFixture.OnUI(Sub() MainForm.UcXScale1.AxNumStart.Value = start)
            FrontPanelKey(KeyCodes.FPKEY.NAV_CLOSE)
            ProgramFixture.WaitFor(Function() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel, 5)
        End Try

        ' Save: the file name box has the focus, so keys type through the calculator keypad
        ' (key 8 twice gives D then E, key 7 gives A).
        FrontPanelKey(KeyCodes.FPKEY.FILE_SAVE)
        ProgramFixture.WaitFor(Function() UIManager.CurrentPanel = DisplayUI.PanelName.fileSave, 5)
        Try
            ' The box is emptied first, so the typed characters are the whole name.
            ProgramFixture.OnUI(Sub() MainForm.UcFileSave1.txtFileName.Text = "")
            ' AlphaEntry is the listen mode in which number keys type letters instead of values.
            Assert.Equal(DisplayUI.eFrontPanelListenMode.AlphaEntry, UIManager.FrontPanelListenMode)
            FrontPanelKey(KeyCodes.FPKEY.NUM_8)
            FrontPanelKey(KeyCodes.FPKEY.NUM_8)
            FrontPanelKey(KeyCodes.FPKEY.NUM_7)
            Assert.Equal("EA", ProgramFixture.OnUI(Function() MainForm.UcFileSave1.txtFileName.Text))
        Finally
            ProgramFixture.OnUI(Sub() MainForm.UcFileSave1.txtFileName.Text = "")
            FrontPanelKey(KeyCodes.FPKEY.NAV_CLOSE)
            ProgramFixture.WaitFor(Function() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel, 5)
        End Try
    End Sub

    ' formMain.WndProc: the key code is LParam's high word, and a key that follows the previous
    ' one within 0.1 s is taken as a double press and dropped.
    <Fact>
    Public Sub FrontPanelKeyWithinATenthOfASecondIsDropped()
        ' The pause keeps the first key here from being taken as a double press of the last key an
        ' earlier test sent.
        Thread.Sleep(150)
        ' Both messages are handled within one OnUI call, so they arrive well within 0.1 s. The
        ' second one, Close, is dropped and the X-scale panel opened by the first stays current.
        ProgramFixture.OnUI(Sub()
                                For Each key As Integer In {KeyCodes.FPKEY.DISP_X, KeyCodes.FPKEY.NAV_CLOSE}
                                    MainForm.WindowTarget.OnMessage(Message.Create(MainForm.Handle, WM_TS_FPKEY, IntPtr.Zero, New IntPtr(key << 16)))
                                Next
                            End Sub)
        Try
            Assert.Equal(DisplayUI.PanelName.dispXScale, UIManager.CurrentPanel)
        Finally
            ' The panel opened above is closed here in a separately timed key, so the next test
            ' starts with no panel.
            FrontPanelKey(KeyCodes.FPKEY.NAV_CLOSE)
            ProgramFixture.WaitFor(Function() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel, 5)
        End Try
    End Sub
End Class
