' Drives the program's file panels (save, recall, export, delete and print) through the same
' front-panel keys, buttons and message boxes a user reaches, and checks the files, status log
' entries and panel state they leave. Each test instance gets its own temporary folder. The
' constructor creates that folder after the program goes idle, and Dispose deletes it. OpenIn
' points a panel's folder and file lists at the folder, so every file a panel writes lands there.
' Work that raises a modal box goes to the UI thread through BeginInvoke in RunAnswering, while
' the test thread polls for the box and clicks its button. Status log checks count only entries
' added after a log length taken before the action.
Imports System.IO
Imports System.Linq
Imports System.Drawing.Imaging
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' File jobs (save, recall, export, print) on a measurement made with the instrument stand-in,
''' and the rules they rest on. Files go to a temporary folder of each test.
''' </summary>
<Collection("Program")>
Public Class FileTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets a new folder name: the prefix plus the first eight hex characters of
    ''' a new GUID. Tests in one run therefore do not share files.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "ODAFiles-" & Guid.NewGuid().ToString("N").Substring(0, 8))

    Public Sub New(ByVal program As ProgramFixture)
        ' The folder must exist before OpenIn sets the panel lists' Path to it.
        Directory.CreateDirectory(m_Dir)
        ' Waits for the program to be idle (limit 30) so that a test does not start while earlier
        ' work is still running.
        ProgramFixture.WaitFor(AddressOf ProgramFixture.IsIdle, 30)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes whatever panel the test left open, so the next test starts with no panel.
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        ' The delete is recursive. Any failure is swallowed, so a cleanup problem never fails the
        ' test.
        Try
            Directory.Delete(m_Dir, True)
        Catch
        End Try
    End Sub

#Region "Helpers"
    Private Shared ReadOnly Property Res() As ODAMeasResults
        Get
            ' The results are read through on every access rather than cached, so results replaced
            ' by a recall or a new measurement are seen.
            Return InstServer.MeasState.MeasurementObj.Results
        End Get
    End Property

    Private Shared Sub EnsureMeasured()
        ' Skips measuring when port 1 GD raw data exists, has more than one point and its first
        ' point is a number. In every other case, including Nothing, a single point or a NaN first
        ' point, a measurement runs.
        If Res.Port1.GD.RawData IsNot Nothing AndAlso Res.Port1.GD.RawData.Length > 1 AndAlso Not Double.IsNaN(Res.Port1.GD.RawData(0)) Then Exit Sub
        ProgramFixture.Measure()
    End Sub

    Private Shared Function LogHas(ByVal text As String, ByVal since As Integer) As Boolean
        ' Only entries after the first since entries are searched, so a message logged by an
        ' earlier test cannot satisfy the check. The match is a substring test on Summary.
        Return InstServer.StatusLogEntries.Skip(since).Any(Function(s) s.Summary.Contains(text))
    End Function

    ''' <summary>Clicks the button of the open message box with this caption; False when there is none yet.</summary>
    Private Shared Function AnswerBox(ByVal caption As String, ByVal button As String) As Boolean
        ' Scans every open form for a visible one whose title equals caption. This reads the form
        ' collection, so callers run it on the UI thread through OnUI.
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso f.Text = caption Then
                For Each c As Control In f.Controls
                    ' Ampersand access-key markers are stripped before comparing, so a button
                    ' shown as "&Yes" matches "Yes". The first matching button is clicked.
                    If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then
                        DirectCast(c, Button).PerformClick()
                        Return True
                    End If
                Next
            End If
        Next
        ' No matching box yet. The caller's WaitFor polls again.
        Return False
    End Function

    ''' <summary>Runs work on the UI thread, answers the message box it shows, waits for the work to end.</summary>
    Private Shared Sub RunAnswering(ByVal work As Action, ByVal caption As String, ByVal button As String)
        Dim done As Boolean = False
        ' BeginInvoke queues the work without waiting, so the test thread stays free to find and
        ' answer the modal box the work opens. An Invoke would block until the box closed.
        MainForm.BeginInvoke(Sub()
                                 Try
                                     work()
                                 Finally
                                     ' Finally sets done even when the work throws, so the last
                                     ' wait still ends.
                                     done = True
                                 End Try
                             End Sub)
        ' Polls on the UI thread for a box with this caption and clicks the button (limit 10).
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() AnswerBox(caption, button)), 10)
        ' Then waits until the work itself has returned, which can only happen after its box has
        ' closed.
        ProgramFixture.WaitFor(Function() done, 20)
    End Sub

    ''' <summary>Opens the panel of the key and shows this test's folder in its lists.</summary>
    Private Sub OpenIn(ByVal key As KeyCodes.FPKEY, ByVal dirs As Compatibility.VB6.DirListBox, ByVal files As Compatibility.VB6.FileListBox)
        ' Pressing the key opens the panel. The lists are then redirected, so selections and typed
        ' names resolve inside the test folder.
        ProgramFixture.Press(key)
        ProgramFixture.OnUI(Sub()
                                dirs.Path = m_Dir
                                files.Path = m_Dir
                            End Sub)
    End Sub
#End Region

    ' J8
    <Fact>
    Public Sub SaveWithKeypadNameWritesOdaStateFile()
        EnsureMeasured()
        Dim p As ucFileSave = MainForm.UcFileSave1
        ' The log length before the save, so LogHas sees only entries this test causes.
        Dim since As Integer = InstServer.StatusLogEntries.Length
        OpenIn(KeyCodes.FPKEY.FILE_SAVE, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                ' An empty, focused name box puts the front panel into alpha entry
                                ' (asserted next), so number keys type letters.
                                p.txtFileName.Text = ""
                                p.txtFileName.Focus()
                            End Sub)
        Assert.Equal(DisplayUI.eFrontPanelListenMode.AlphaEntry, UIManager.FrontPanelListenMode)
        ' Keypad: the 7 key twice gives "B", the 1 key "S".
        For Each k As KeyCodes.FPKEY In {KeyCodes.FPKEY.NUM_7, KeyCodes.FPKEY.NUM_7, KeyCodes.FPKEY.NUM_1}
            ProgramFixture.OnUI(Sub() UIManager.AnnounceButtonToTextBox(k))
        Next
        ' Checks that the keypad presses reached the text box as "BS" before saving.
        Assert.Equal("BS", ProgramFixture.OnUI(Function() p.txtFileName.Text))

        ' Clicked directly with no box answered, because a new name raises no overwrite question.
        ProgramFixture.OnUI(Sub() p.btnSave.PerformClick())

        ' The saved name gains the .oda suffix, so the typed "BS" becomes BS.oda in the test
        ' folder.
        Assert.True(File.Exists(Path.Combine(m_Dir, "BS.oda")))
        Assert.True(LogHas("Save complete", since))
        ' A successful save closes the panel.
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
    End Sub

    ' J9
    <Fact>
    Public Sub RecallFromPanelBringsBackDisplayAndData()
        EnsureMeasured()
        Dim file As String = Path.Combine(m_Dir, "state.oda")
        Dim g0 As ODAGraph = ODADisp(0)
        Dim refLevel As Double = g0(0).ReferenceLevel
        Dim xStart As Double = g0.XStart
        ' A copy of the GD data. Clone gives a separate array, so the snapshot keeps its values
        ' even if the results array is later written in place.
        Dim gd As Double() = CType(Res.Port1.GD.RawData.Clone(), Double())
        Try
            ' Saves a state that differs from the current display in layout (view 4, checked later
            ' as Quad), reference level (+2) and X start (+5), then puts the display back. Only a
            ' working recall can then make the later asserts pass.
            ProgramFixture.OnUI(Sub()
                                    MainForm.itmChangeView4.PerformClick()
                                    ODADisp(0)(0).ReferenceLevel = refLevel + 2
                                    ODADisp(0).XStart = xStart + 5
                                    UIManager.StateSave(file)
                                    MainForm.itmChangeView2.PerformClick()
                                    ODADisp(0)(0).ReferenceLevel = refLevel
                                    ODADisp(0).XStart = xStart
                                End Sub)
            Dim p As ucFileOpen = MainForm.UcFileOpen1
            OpenIn(KeyCodes.FPKEY.FILE_RECALL, p.DirListBox1, p.FileListBox1)
            ' Selects state.oda by its index in the file list, which shows the test folder set by
            ' OpenIn.
            ProgramFixture.OnUI(Sub() p.FileListBox1.SelectedIndex = p.FileListBox1.Items.IndexOf("state.oda"))

            ' The recall asks for confirmation in a box captioned ODA: Recall State File, and Yes
            ' lets it load.
            RunAnswering(Sub() p.btnRecall.PerformClick(), "ODA: Recall State File", "Yes")

            Assert.Equal(eLayoutMode.Quad, ODADisp.GraphLayout)
            Assert.Equal(refLevel + 2, ODADisp(0)(0).ReferenceLevel)
            Assert.Equal(xStart + 5, ODADisp(0).XStart)
            ' Checks the graph control as well as the display model: its X axis minimum must match
            ' the recalled start to 6 decimal places.
            Assert.Equal(xStart + 5, ProgramFixture.OnUI(Function() ODADisp(0).MyUIGraph.GetAxisRange(ODAGraph.eAxisType.XAxis).MinValue), 6)
            ' The recall brings back the same data values that were saved with the state.
            Assert.Equal(gd, Res.Port1.GD.RawData)
        Finally
            ' Restores the reference level, the start and the view 2 layout whether or not the
            ' asserts passed, so later tests see the usual display.
            ProgramFixture.OnUI(Sub()
                                    ODADisp(0)(0).ReferenceLevel = refLevel
                                    ODADisp(0).XStart = xStart
                                    MainForm.itmChangeView2.PerformClick()
                                End Sub)
        End Try
    End Sub

    ' J10
    <Fact>
    Public Sub ExportWritesCsvImagesAndStatusLog()
        EnsureMeasured()
        Dim p As ucFileExport = MainForm.UcFileExport1
        ' Ordered like the file type list, which the loop picks by position: 0 CSV, 1 JPEG, 2 BMP,
        ' 3 TIFF, 4 status log.
        Dim kinds As String() = {".csv", ".jpg", ".bmp", ".tif", ".log"}
        For i As Integer = 0 To kinds.Length - 1
            ' The lambda below captures this copy of the loop index.
            Dim index As Integer = i
            ' The panel is opened afresh for each file type.
            OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
            ProgramFixture.OnUI(Sub()
                                    p.cmbFileType.SelectedIndex = index
                                    p.txtFileName.Text = "exp"
                                    p.btnSave.PerformClick()
                                End Sub)
            Dim f As String = Path.Combine(m_Dir, "exp" & kinds(i))
            ' The file may appear after the click returns, so this waits until it exists and is
            ' not empty (limit 10).
            ProgramFixture.WaitFor(Function() File.Exists(f) AndAlso New FileInfo(f).Length > 0, 10)
        Next

        Dim lines As String() = File.ReadAllLines(Path.Combine(m_Dir, "exp.csv"))
        ' Finds the header row that starts with "Wavelength (nm),". At least one line must come
        ' before it, and every line after it is one data point.
        Dim head As Integer = Array.FindIndex(lines, Function(l) l.StartsWith("Wavelength (nm),"))
        Assert.True(head > 0)
        ' Example: 500 GD points means 500 lines after the header.
        Assert.Equal(Res.Port1.GD.RawData.Length, lines.Length - head - 1)
        Dim row As String() = lines(head + 1).Split(","c)
        ' The first data row pairs the X start with the first GD value. Both are parsed with the
        ' invariant culture so that a culture using decimal commas does not break parsing.
        Assert.Equal(Res.XStart, Double.Parse(row(0), Globalization.CultureInfo.InvariantCulture), 6)
        Assert.Equal(Res.Port1.GD.RawData(0), Double.Parse(row(1), Globalization.CultureInfo.InvariantCulture), 6)

        ' Image exports capture the main form's client area. Each image must decode with the
        ' matching format, compared by format GUID, and have the client size.
        Dim client As Size = ProgramFixture.OnUI(Function() MainForm.ClientSize)
        For Each c In {Tuple.Create(".jpg", ImageFormat.Jpeg), Tuple.Create(".bmp", ImageFormat.Bmp), Tuple.Create(".tif", ImageFormat.Tiff)}
            Using img As New Bitmap(Path.Combine(m_Dir, "exp" & c.Item1))
                Assert.Equal(c.Item2.Guid, img.RawFormat.Guid)
                Assert.Equal(client, img.Size)
            End Using
        Next
        ' The .log export is the status log text, which includes this run's export progress
        ' message.
        Assert.Contains("Please wait. Exporting", File.ReadAllText(Path.Combine(m_Dir, "exp.log")))
    End Sub

    ' An image exported over a larger file of that name leaves only the new image.
    <Fact>
    Public Sub ImageExportOverALargerFileLeavesOnlyTheNewImage()
        Dim p As ucFileExport = MainForm.UcFileExport1
        Dim f As String = Path.Combine(m_Dir, "over.jpg")
        ' Writes 8,000,001 zero bytes (the array's upper bound is 8000000) under the name the
        ' export will use, far more than one screenshot.
        File.WriteAllBytes(f, New Byte(8000000) {})
        OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                ' Index 1 is JPEG.
                                p.cmbFileType.SelectedIndex = 1
                                p.txtFileName.Text = "over"
                            End Sub)
        ' The existing file raises an overwrite question in a box captioned Export, and Yes lets
        ' the export go on.
        RunAnswering(Sub() p.btnSave.PerformClick(), "Export", "Yes")
        ' The image is written while the form's ImageTimer runs, so this waits for the timer to
        ' stop before reading the file.
        ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(Function() Not MainForm.ImageTimer.Enabled), 10)
        Dim bytes() As Byte = File.ReadAllBytes(f)
        ' A JPEG ends with the FF D9 end marker. Leftover bytes of the larger file would leave
        ' zeros at the end instead.
        Assert.Equal(New Byte() {&HFF, &HD9}, bytes.Skip(bytes.Length - 2).ToArray())
    End Sub

    ' Under Mono a hidden panel's access key (Smooth's &Enable) took Alt+E and ended the program.
    <Fact>
    Public Sub AltEOnExportPanelExports()
        EnsureMeasured()
        Dim p As ucFileExport = MainForm.UcFileExport1
        OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                ' Index 0 is CSV.
                                p.cmbFileType.SelectedIndex = 0
                                p.txtFileName.Text = "alte"
                                p.txtFileName.Focus()
                                ' Calls the protected Form.ProcessMnemonic with 'e' through
                                ' reflection, as Alt+E would, so the form routes the access key
                                ' itself. The test passes only if the key leads to alte.csv being
                                ' written.
                                GetType(Form).GetMethod("ProcessMnemonic", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MainForm, New Object() {"e"c})
                            End Sub)
        ProgramFixture.WaitFor(Function() File.Exists(Path.Combine(m_Dir, "alte.csv")), 10)
    End Sub

    ' Save, Recall, Export and the status log open as full panels: no sibling may cover their buttons.
    <Fact>
    Public Sub FullPanelButtonsLieInsideThePanelUncovered()
        ' Each key opens a full panel. Every Button in the panel must lie inside its client area,
        ' and no other visible control may intersect it.
        For Each key As KeyCodes.FPKEY In {KeyCodes.FPKEY.FILE_SAVE, KeyCodes.FPKEY.FILE_RECALL, KeyCodes.FPKEY.FILE_EXPORT, KeyCodes.FPKEY.SYS_STATUSLOG}
            ProgramFixture.Press(key)
            ProgramFixture.OnUI(Sub()
                                    ' Looks up the panel control for whichever panel the key
                                    ' opened.
                                    Dim panel As ODAPanel = UIManager.GetPanelHandleFromPanelName(UIManager.CurrentPanel)
                                    For Each b As Control In panel.Controls
                                        If Not TypeOf b Is Button Then Continue For
                                        Assert.True(panel.ClientRectangle.Contains(b.Bounds), b.Name)
                                        For Each c As Control In panel.Controls
                                            ' Only the panel's direct children are checked. A
                                            ' sibling that overlaps a button is named in the
                                            ' failure message.
                                            Assert.False(c IsNot b AndAlso c.Visible AndAlso c.Bounds.IntersectsWith(b.Bounds), c.Name & " covers " & b.Name)
                                        Next
                                    Next
                                End Sub)
            ' Closes the panel before the next key, so each press starts from no panel.
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        Next
    End Sub

    <Fact>
    Public Sub ExportRefusesEmptyAndNetworkNames()
        Dim p As ucFileExport = MainForm.UcFileExport1
        Dim since As Integer = InstServer.StatusLogEntries.Length
        OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                p.cmbFileType.SelectedIndex = 0
                                ' A name of only spaces counts as empty. The export logs a request
                                ' for a name and the panel stays open.
                                p.txtFileName.Text = "  "
                                p.btnSave.PerformClick()
                            End Sub)
        Assert.True(LogHas("Specify a filename before pressing export", since))
        Assert.Equal(DisplayUI.PanelName.fileExport, UIManager.CurrentPanel)

        ' A UNC path is refused with a File I/O Error box. After OK the panel stays open and
        ' nothing is written to the folder.
        ProgramFixture.OnUI(Sub() p.txtFileName.Text = "\\server\share\a")
        RunAnswering(Sub() p.btnSave.PerformClick(), "File I/O Error", "OK")
        Assert.Equal(DisplayUI.PanelName.fileExport, UIManager.CurrentPanel)
        Assert.Empty(Directory.GetFileSystemEntries(m_Dir))
    End Sub

    <Fact>
    Public Sub DataLoggingOptionsShownWhenEnvironmentalConfigExists()
        Dim p As ucFileExport = MainForm.UcFileExport1
        ' The marker sits in a Config folder next to the program's startup folder, one level up
        ' and then down into Config.
        Dim configDir As String = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "Config"))
        ' Records whether the folder was created here, so cleanup removes only what this test
        ' made.
        Dim madeDir As Boolean = Not Directory.Exists(configDir)
        Dim marker As String = Path.Combine(configDir, "Environmental.ag")
        Try
            OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
            ' Without the marker file, the data logging button is hidden.
            Assert.False(ProgramFixture.OnUI(Function() p.btnEnviro.Visible))
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)

            Directory.CreateDirectory(configDir)
            ' The marker is empty. Its presence alone is enough for the panel to show the button
            ' when it next opens.
            File.WriteAllText(marker, "")
            OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
            Assert.True(ProgramFixture.OnUI(Function() p.btnEnviro.Visible))

            Dim done As Boolean = False
            ' The click opens the data logging dialog and waits on it. BeginInvoke keeps the test
            ' thread free to fill in the dialog, and done shows that the click handler has
            ' returned.
            MainForm.BeginInvoke(Sub()
                                     p.btnEnviro.PerformClick()
                                     done = True
                                 End Sub)
            ProgramFixture.WaitFor(Function() ProgramFixture.OnUI(
                Function()
                    ' Finds the visible data logging form, chooses continuous export with
                    ' environmental data at a frequency of 4, and presses OK. It returns False
                    ' until the form is shown.
                    For Each f As Form In Application.OpenForms
                        Dim d As frmDataLogging = TryCast(f, frmDataLogging)
                        If d IsNot Nothing AndAlso d.Visible Then
                            d.rbExportContinuously.Checked = True
                            d.chkIncludeEnvironmental.Checked = True
                            d.nudCollectFrequency.Value = 4
                            d.btnOK.PerformClick()
                            Return True
                        End If
                    Next
                    Return False
                End Function), 10)
            ProgramFixture.WaitFor(Function() done, 10)
            Assert.True(p.ContinuousExport)
            Assert.True(p.EnvironmentalFormat)
            Assert.Equal(5, p.ContinuousFrequency)      ' even counts are raised to the next odd one
        Finally
            ' Resets the panel settings and removes the marker (and the folder, if it was made
            ' here), so later tests find the button hidden.
            p.ContinuousExport = False
            p.EnvironmentalFormat = False
            p.ContinuousFrequency = 1
            File.Delete(marker)
            If madeDir Then Directory.Delete(configDir)
        End Try
    End Sub

    ' J11
    <Fact>
    Public Sub PrintActiveGraphAndAllGraphsToDefaultPrinter()
        EnsureMeasured()
        ' Stops with this message when there is no valid default printer.
        Assert.True(MainForm.PrintDocument1.PrinterSettings.IsValid, "A default printer is needed (CUPS with a PDF printer).")
        Dim pages As New List(Of String)
        ' Records which document printed each page and whether that page was cancelled, so both
        ' the order and the outcome of the two jobs are checked.
        Dim onActive As Printing.PrintPageEventHandler = Sub(s, e) pages.Add("active" & If(e.Cancel, " cancelled", ""))
        Dim onAll As Printing.PrintPageEventHandler = Sub(s, e) pages.Add("all" & If(e.Cancel, " cancelled", ""))
        AddHandler MainForm.PrintDocument1.PrintPage, onActive
        AddHandler MainForm.PrintAllDocuments.PrintPage, onAll
        Dim since As Integer = InstServer.StatusLogEntries.Length
        Try
            ' The four-graph view prints through PrintAllDocuments and the one-graph view through
            ' PrintDocument1, giving the expected order "all", then "active".
            ProgramFixture.OnUI(Sub() MainForm.itmChangeView4.PerformClick())
            ProgramFixture.Press(KeyCodes.FPKEY.FILE_PRINT)
            ProgramFixture.OnUI(Sub() MainForm.itmChangeView1.PerformClick())
            ProgramFixture.Press(KeyCodes.FPKEY.FILE_PRINT)
        Finally
            ' The handlers are removed even on failure, so prints made by later tests add nothing
            ' to this list.
            RemoveHandler MainForm.PrintDocument1.PrintPage, onActive
            RemoveHandler MainForm.PrintAllDocuments.PrintPage, onAll
            ProgramFixture.OnUI(Sub() MainForm.itmChangeView2.PerformClick())
        End Try
        Assert.Equal({"all", "active"}, pages.ToArray())
        ' Each job logs the "sent" message once, so two prints must give exactly two entries and
        ' no print error.
        Assert.Equal(2, InstServer.StatusLogEntries.Skip(since).Count(Function(s) s.Summary = "Print job has been sent to the default printer."))
        Assert.False(LogHas("Print Error", since))
    End Sub

    <Theory>
    <InlineData("run1", "run1.oda")>
    <InlineData("run1.oda", "run1.oda")>
    <InlineData("RUN1.ODA", "RUN1.ODA")>
    <InlineData("ab", "ab.oda")>
    <InlineData("run1.csv", "run1.csv.oda")>
    Public Sub OdaSuffixAddedUnlessPresent(ByVal typed As String, ByVal saved As String)
        ' The suffix check ignores case, so RUN1.ODA keeps its name. Only the requested suffix
        ' counts, so run1.csv becomes run1.csv.oda.
        Assert.Equal(saved, ucFileExport.FixFileExtension(typed, ".oda"))
    End Sub

    <Fact>
    Public Sub SaveOverExistingFileAsksAndKeepsItOnNo()
        Dim p As ucFileSave = MainForm.UcFileSave1
        Dim file As String = Path.Combine(m_Dir, "keep.oda")
        OpenIn(KeyCodes.FPKEY.FILE_SAVE, p.DirListBox1, p.FileListBox1)
        ' Closes the panel, so the file written next can only appear once the panel opens again.
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        IO.File.WriteAllText(file, "old")
        ' Reopened, the panel lists the file made meanwhile.
        ProgramFixture.Press(KeyCodes.FPKEY.FILE_SAVE)
        Assert.Contains("keep.oda", ProgramFixture.OnUI(Function() p.FileListBox1.Items.Cast(Of String)().ToArray()))
        ProgramFixture.OnUI(Sub() p.txtFileName.Text = "keep")
        ' Saving over an existing name asks in a box captioned ODA: Save As. No leaves the old
        ' content in place and keeps the panel open.
        RunAnswering(Sub() p.btnSave.PerformClick(), "ODA: Save As", "No")
        Assert.Equal("old", IO.File.ReadAllText(file))
        Assert.Equal(DisplayUI.PanelName.fileSave, UIManager.CurrentPanel)

        ' Yes overwrites the file and closes the panel.
        RunAnswering(Sub() p.btnSave.PerformClick(), "ODA: Save As", "Yes")
        Assert.NotEqual("old", IO.File.ReadAllText(file))
        Assert.Equal(DisplayUI.PanelName.noPanel, UIManager.CurrentPanel)
    End Sub

    <Fact>
    Public Sub RecallOfMissingOrForeignFileKeepsTheDisplay()
        Dim foreign As String = Path.Combine(m_Dir, "foreign.oda")
        File.WriteAllText(foreign, "not a state file")
        ' A missing file and a file that is not a state file must fail in the same way.
        For Each f As String In {Path.Combine(m_Dir, "missing.oda"), foreign}
            ' Keeps the display object, so Assert.Same can confirm the failed recall did not
            ' replace it.
            Dim disp As ODADisplay = ODADisp
            Dim since As Integer = InstServer.StatusLogEntries.Length
            ' Calls StateRecall directly on the UI thread with the file path, with no panel
            ' involved.
            ProgramFixture.OnUI(Sub() UIManager.StateRecall(False, f))
            Assert.Same(disp, ODADisp)
            Assert.True(LogHas("Failed to recall state", since))
        Next
    End Sub

    <Fact>
    Public Sub SavePanelDeletesOdaFilesAndEmptyFoldersOnlyAndGoesUp()
        Dim p As ucFileSave = MainForm.UcFileSave1
        Dim sub1 As String = Path.Combine(m_Dir, "sub")
        Directory.CreateDirectory(sub1)
        ' One .oda file and one other file, to show that deletion is limited to .oda files.
        File.WriteAllText(Path.Combine(sub1, "a.oda"), "")
        File.WriteAllText(Path.Combine(sub1, "a.txt"), "")
        OpenIn(KeyCodes.FPKEY.FILE_SAVE, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                ' Selecting the "sub" entry and expanding it moves the folder list
                                ' into that folder.
                                p.DirListBox1.SelectedIndex = p.DirListBox1.Items.IndexOf("sub")
                                p.FileExpandDirectory()
                            End Sub)
        Assert.Equal(sub1, ProgramFixture.OnUI(Function() p.DirListBox1.Path))

        ProgramFixture.OnUI(Sub() p.txtFileName.Text = "a.txt")
        ' Deleting a file that is not .oda is refused with an "Unable to delete file" box.
        RunAnswering(Sub() p.BtnDelete.PerformClick(), "Unable to delete file", "OK")
        ' Deleting the folder fails with a Delete Failed box while files remain in it.
        RunAnswering(Sub() p.btnDeleteFolder.PerformClick(), "Delete Failed", "OK")
        ProgramFixture.OnUI(Sub() p.txtFileName.Text = "a.oda")
        ' The .oda file is deleted after the Delete File confirmation.
        RunAnswering(Sub() p.BtnDelete.PerformClick(), "Delete File", "Yes")
        Assert.False(File.Exists(Path.Combine(sub1, "a.oda")))
        ' The test removes the other file itself, leaving the folder empty.
        File.Delete(Path.Combine(sub1, "a.txt"))

        ' An empty folder is deleted after confirmation, and the list moves up to its parent, the
        ' test folder.
        RunAnswering(Sub() p.btnDeleteFolder.PerformClick(), "Delete Folder", "Yes")
        Assert.False(Directory.Exists(sub1))
        Assert.Equal(m_Dir, ProgramFixture.OnUI(Function() p.DirListBox1.Path))

        ' An ancestor picked in the folder list (DirListIndex -2) opens it.
        ProgramFixture.OnUI(Sub()
                                ' The entry just before the test folder's name is its parent, so
                                ' expanding it climbs one level to the system temporary folder.
                                p.DirListBox1.SelectedIndex = p.DirListBox1.Items.IndexOf(Path.GetFileName(m_Dir)) - 1
                                p.FileExpandDirectory()
                            End Sub)
        Assert.Equal(Path.GetDirectoryName(m_Dir), ProgramFixture.OnUI(Function() p.DirListBox1.Path))
    End Sub

    <Fact>
    Public Sub ExportTypeRewritesSuffixAndPanelOpensOnRequestedType()
        Dim p As ucFileExport = MainForm.UcFileExport1
        OpenIn(KeyCodes.FPKEY.FILE_EXPORT, p.DirListBox1, p.FileListBox1)
        ProgramFixture.OnUI(Sub()
                                ' Starts from CSV with a name that already has the .csv suffix.
                                p.cmbFileType.SelectedIndex = 0
                                p.txtFileName.Text = "run1.csv"
                            End Sub)
        ' Choosing each type rewrites only the suffix of the typed name: run1.csv becomes
        ' run1.jpg, run1.bmp, run1.tif, run1.log, and back to run1.csv.
        For Each c In {Tuple.Create(1, "run1.jpg"), Tuple.Create(2, "run1.bmp"), Tuple.Create(3, "run1.tif"), Tuple.Create(4, "run1.log"), Tuple.Create(0, "run1.csv")}
            ProgramFixture.OnUI(Sub() p.cmbFileType.SelectedIndex = c.Item1)
            Assert.Equal(c.Item2, ProgramFixture.OnUI(Function() p.txtFileName.Text))
        Next
        ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)

        ' The status log's Export link asks for ".log"; an unknown suffix gives CSV.
        For Each c In {Tuple.Create(".log", 4), Tuple.Create(".TIFF", 3), Tuple.Create(".xyz", 0)}
            ' The suffix match ignores case and maps .TIFF to TIFF (index 3), while .xyz falls
            ' back to index 0. Opening the panel consumes the request and clears it.
            UIManager.FileTypeSuffixWhenExportPanelOpens = c.Item1
            ProgramFixture.Press(KeyCodes.FPKEY.FILE_EXPORT)
            Assert.Equal(c.Item2, ProgramFixture.OnUI(Function() p.cmbFileType.SelectedIndex))
            Assert.Equal("", UIManager.FileTypeSuffixWhenExportPanelOpens)
            ProgramFixture.OnUI(Sub() UIManager.CurrentPanel = DisplayUI.PanelName.noPanel)
        Next
    End Sub
End Class
