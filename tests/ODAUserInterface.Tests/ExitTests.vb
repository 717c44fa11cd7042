Imports System.Reflection
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Exit with the password and the last state (J2), the users guide (J38) and About (J39).
''' The shared program is never really closed: the exit dialog is refused, and the last-state
''' save and recall run through the program's own Closing and start-up calls.
''' </summary>
<Collection("Program")>
Public Class ExitTests
    Public Sub New(ByVal program As ProgramFixture)
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 30)
    End Sub

    ''' <summary>Waits for an open form of this kind (modal dialogs pump the UI thread).</summary>
    Private Shared Function WaitForForm(Of T As Form)(Optional ByVal caption As String = Nothing) As T
        Dim found As T = Nothing
        ProgramFixture.WaitFor(Function()
                                   found = ProgramFixture.OnUI(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(
                                       Function(f) f.Visible AndAlso (caption Is Nothing OrElse f.Text = caption)))
                                   Return found IsNot Nothing
                               End Function, 10)
        Return found
    End Function

    Private Shared Function LogHas(ByVal text As String, ByVal since As Integer) As Boolean
        Return InstServer.StatusLogEntries.Skip(since).Any(Function(s) s.Summary.Contains(text))
    End Function

    ' J2: File > Exit asks for the password; a wrong or empty one keeps the dialog, No keeps the program.
    <Fact>
    Public Sub ExitRefusedByWrongOrEmptyPasswordAndNoKeepsProgramRunning()
        Dim lastState As String = AppInitialPath & "\LastState.oda"
        Dim before As DateTime = If(IO.File.Exists(lastState), IO.File.GetLastWriteTime(lastState), DateTime.MinValue)
        Dim closing As IAsyncResult = MainForm.BeginInvoke(New Action(Sub() MainForm.itmExit.PerformClick()))
        Dim dlg As SecureExit = WaitForForm(Of SecureExit)()
        Try
            Assert.Equal(DisplayUI.eFrontPanelListenMode.WindowsDialog_TabEnter, UIManager.FrontPanelListenMode)
            For Each typed As String In {"not the word", ""}
                ProgramFixture.OnUI(Sub()
                                        dlg.txtPassword.Text = typed
                                        dlg.btnYes.PerformClick()
                                    End Sub)
                Assert.True(ProgramFixture.OnUI(Function() dlg.Visible AndAlso dlg.txtPassword.Text = "" AndAlso
                                                           dlg.ErrorProvider1.GetError(dlg.txtPassword) = "Password was incorrect."))
            Next
        Finally
            If dlg IsNot Nothing Then ProgramFixture.OnUI(Sub() dlg.btnNo.PerformClick())
            MainForm.EndInvoke(closing)
        End Try
        Assert.True(ProgramFixture.OnUI(Function() MainForm.Visible AndAlso Not MainForm.IsDisposed))
        Assert.Equal(DisplayUI.eFrontPanelListenMode.Navigation, UIManager.FrontPanelListenMode)
        Assert.Equal(before, If(IO.File.Exists(lastState), IO.File.GetLastWriteTime(lastState), DateTime.MinValue))
        Assert.True(ProgramFixture.IsIdle())
    End Sub

    ' J2: the state the Closing handler saves to LastState.oda comes back at the next start.
    <Fact>
    Public Sub LastStateSavedOnExitIsRecalledAtNextStart()
        Dim lastState As String = AppInitialPath & "\LastState.oda"
        Dim firstStart As FieldInfo = GetType(DisplayUI).GetField("m_InitialApplicationStartup", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim wasFirst As Object = firstStart.GetValue(UIManager)
        Dim since As Integer = InstServer.StatusLogEntries.Length
        Dim layout As eLayoutMode = ODADisp.GraphLayout
        Try
            ProgramFixture.OnUI(Sub()
                                    MainForm.itmChangeView2.PerformClick()
                                    UIManager.StateSave(lastState)              ' as formMain_Closing saves it
                                    MainForm.itmChangeView4.PerformClick()
                                End Sub)
            Assert.Equal(eLayoutMode.Layout_2x2, ODADisp.GraphLayout)
            ' The next start: the server's InitializationProgress(Complete) on the first initialisation.
            firstStart.SetValue(UIManager, True)
            ProgramFixture.OnUI(Sub() UIManager.EventHandler_InitializationProgress(enumStatus.Complete))
            Assert.Equal(eLayoutMode.Layout_1x2, ODADisp.GraphLayout)
            Assert.True(LogHas("Recalling last instrument state", since))
            Assert.True(LogHas("Recall complete: " & lastState, since))
            Assert.False(LogHas("Failed to recall state", since))
        Finally
            firstStart.SetValue(UIManager, wasFirst)
            If IO.File.Exists(lastState) Then IO.File.Delete(lastState)
            ProgramFixture.OnUI(Sub() UIManager.ToggleLayout(layout))
        End Try
        ProgramFixture.WaitFor(Function() ProgramFixture.IsIdle(), 10)
    End Sub

    ' J38: Help > Users Guide asks first (the viewer is outside the front panel's reach); No opens nothing.
    <Fact>
    Public Sub UsersGuideIsShippedAndAskedForBeforeOpening()
        Dim helpFile As String = IO.Path.Combine(AppInitialPath, "help", "function_reference.pdf")
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(helpFile), 0, 4))
        Dim since As Integer = InstServer.StatusLogEntries.Length
        Dim asking As IAsyncResult = MainForm.BeginInvoke(New Action(Sub() MainForm.itmHelp.PerformClick()))
        Dim box As Form = WaitForForm(Of Form)("External Help")
        Assert.Equal(DisplayUI.eFrontPanelListenMode.WindowsDialog_TabEnter, UIManager.FrontPanelListenMode)
        ProgramFixture.OnUI(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No").PerformClick())
        MainForm.EndInvoke(asking)
        Assert.Equal(DisplayUI.eFrontPanelListenMode.Navigation, UIManager.FrontPanelListenMode)
        Assert.False(LogHas("Help document was not found", since))
    End Sub

    ' J39: Help > About shows description, version, machine name and the web link.
    <Fact>
    Public Sub AboutShowsDescriptionVersionMachineAndLink()
        Dim showing As IAsyncResult = MainForm.BeginInvoke(New Action(Sub() MainForm.itmHelpAbout.PerformClick()))
        Dim about As frmHelpAbout = WaitForForm(Of frmHelpAbout)()
        Dim shown As String() = Nothing
        Try
            shown = ProgramFixture.OnUI(Function()
                                            Dim link As LinkLabel.Link = about.lnkODAWebSite.Links.Cast(Of LinkLabel.Link)().First(Function(l) l.LinkData IsNot Nothing)
                                            Return New String() {about.lblDescription.Text, about.lblBuildNumber.Text, about.lblComputerNameValue.Text,
                                                                 link.LinkData.ToString(), about.lnkODAWebSite.Text.Substring(link.Start, link.Length), about.lnkODAWebSite.Text}
                                        End Function)
        Finally
            If about IsNot Nothing Then ProgramFixture.OnUI(Sub() about.btnClose.PerformClick())
            MainForm.EndInvoke(showing)
        End Try
        Assert.Contains("Optical Dispersion Analyzer", shown(0))
        Assert.Equal(MainForm.GetMajorMinorVersionString(), shown(1))
        Assert.Equal("1.0.0", shown(1))
        Assert.Equal(Environment.MachineName, shown(2))
        Assert.StartsWith("http://", shown(3))
        Assert.Equal("Click here to visit the " & shown(4) & ".", shown(5))   ' only the site name is the link
        Assert.Equal(DisplayUI.eFrontPanelListenMode.Navigation, UIManager.FrontPanelListenMode)
    End Sub
End Class
