' Lets the user choose a folder and file name on the front panel and export results as CSV, the
' status log, or a screen capture as JPEG, BMP or TIFF. The drive, directory and file list boxes
' feed txtFileName, and FilenameEdited joins the folder and name into lblCurrentPath, the one full
' path that ExportNow and both delete buttons act on. The file-type combo's indexes 0 to 4 mean
' .csv, .jpg, .bmp, .tif and .log in GetFileTypeIndexFromSuffix, ExportNow and FixExtension alike,
' so those three mappings must change together. Message boxes are wrapped in UIManager's begin and
' end tab-space mode calls. Image exports only arm a main-form timer that writes the file later.
Imports Agilent.RALVITRA.Ag86038x.Engine
Imports Agilent.RALVITRA.Ag86038x.Engine.ODA_FileIOException
Imports System.Drawing.Imaging
Public Class ucFileExport
    Inherits ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' Sets up the panel once it loads: picks CSV, wires key navigation, filters the file list and
    ''' chooses a start folder. Each step has its own Try, so a failure in the first does not stop
    ''' the folder from being chosen.
    ''' </summary>
    Private Sub ucFileExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblTitle.Text = "Export Results or Screen Capture"

        ' At design time only the title is set, so the designer never touches the instrument
        ' server or the disk.
        If DesignMode Then Return

        Try

            ' Setting the index raises cmbFileType_SelectedIndexChanged, which runs FixExtension
            ' on whatever name is already typed.
            Me.cmbFileType.SelectedIndex = 0

            AddFrontPanelNavigation()

            ' Only the five types this panel can write are listed, which matches the extensions
            ' BtnDelete accepts.
            Me.FileListBox1.Pattern = "*.csv;*.bmp;*.jpg;*.tif;*.log"
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, _
            "Error loading the export panel", ex.ToString, True, True)
        End Try

        Try

            ' Folders are tried in order D:\data, then D:\, then C:\; the first that exists
            ' becomes the drive, folder and file list location.
            If System.IO.Directory.Exists("D:\data") Then
                Me.DriveListBox1.Drive = "d:\"
                Me.DirListBox1.Path = "d:\data"
                Me.FileListBox1.Path = "d:\data"

            ElseIf System.IO.Directory.Exists("D:\") Then
                Me.DriveListBox1.Drive = "d:\"
                Me.DirListBox1.Path = "d:\"
                Me.FileListBox1.Path = "d:\"

            ElseIf System.IO.Directory.Exists("C:\") Then
                Me.DriveListBox1.Drive = "C:\"
                Me.DirListBox1.Path = "C:\"
                Me.FileListBox1.Path = "C:\"

            Else
                ' The throw is caught just below and logged as a warning, so the list boxes keep
                ' whatever paths they already had.
                Throw New ApplicationException("Could not find a valid drive to store data on.")
            End If


        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Warning, Me.lblTitle.Text & " failed to load the default directory.", _
                    "D:\Data, D:\, or C:\ were invalid paths", True, True)
        End Try

    End Sub

    ''' <summary>
    ''' Each DefineNeighbors call links one control to four others for front-panel key navigation.
    ''' Across the calls, the second and third arguments form a ring of Drive, NewFolder,
    ''' DeleteFolder, Delete, FileName, FileType, Save and back to Drive. Most calls point their
    ''' last two arguments at the file and folder lists.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()

        'DEFINE THE drive, directory and file controls

        DefineNeighbors(Me.DriveListBox1, Me.btnSave, Me.btnNewFolder, Me.FileListBox1, Me.DirListBox1)


        'DEFINE Right hand side buttons
        DefineNeighbors(Me.btnNewFolder, Me.DriveListBox1, Me.btnDeleteFolder, Me.FileListBox1, Me.DirListBox1)
        DefineNeighbors(Me.btnDeleteFolder, Me.btnNewFolder, Me.BtnDelete, Me.FileListBox1, Me.DirListBox1)
        DefineNeighbors(Me.BtnDelete, Me.btnDeleteFolder, Me.txtFileName, Me.FileListBox1, Me.DirListBox1)

        'Define file name and filetype stuff
        DefineNeighbors(Me.txtFileName, Me.BtnDelete, Me.cmbFileType, Me.FileListBox1, Me.DirListBox1)
        DefineNeighbors(Me.cmbFileType, Me.txtFileName, Me.btnSave, Me.FileListBox1, Me.DirListBox1)

        'Define bottom buttons
        DefineNeighbors(Me.btnSave, Me.cmbFileType, Me.DriveListBox1, Me.btnCancel, Me.btnCancel)
        ' Save and Cancel name each other in both of the last two places, so moving sideways from
        ' either one lands on the other.
        DefineNeighbors(Me.btnCancel, Me.cmbFileType, Me.DriveListBox1, Me.btnSave, Me.btnSave)

        'DirListBox1
        DefineNeighbors(Me.DirListBox1, Nothing, Nothing, Me.DriveListBox1, Me.FileListBox1)

        'FileListBox1
        DefineNeighbors(Me.FileListBox1, Nothing, Nothing, Me.DirListBox1, Me.DriveListBox1)

    End Sub

    ''' <summary>
    ''' Cancel closes the panel without exporting anything.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        closePanel()
    End Sub

    ''' <summary>
    ''' Maps a file suffix to a combo index. The comparison ignores case: ".TIFF" is lowered to
    ''' ".tiff" and gives 3. Nothing or any unlisted suffix, including one without its leading dot,
    ''' gives 0 (CSV).
    ''' </summary>
    Private Function GetFileTypeIndexFromSuffix(ByVal suffix As String) As Integer

        Dim suffixindex As Integer

        If Suffix Is Nothing Then
            Return 0
        Else
            suffix = suffix.ToLower()
        End If

        Select Case suffix
            Case ".csv"
                suffixindex = 0
            Case ".jpg"
                suffixindex = 1
            Case ".bmp"
                suffixindex = 2
            Case ".tif", ".tiff"
                suffixindex = 3
            Case ".log"
                suffixindex = 4
            Case Else
                'the file suffix requested was not recognized as something we save, so save as CSV
                suffixindex = 0
        End Select

        Return suffixindex

    End Function

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Prepares the panel each time it is shown. It always calls the base with True, whatever the
    ''' argument, then hides the toolbar and menu bar, clears the file name, refreshes the lists and
    ''' picks the file type.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)

        Dim fileSuffix As String

        Try

            MyBase.SettingsLoad(True)

            With MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With

            If FocusOnDefaultItem Then
                Try
                    ' Focus goes to the file name box, whose Enter handler attaches the on-screen
                    ' alpha pad.
                    Me.txtFileName.Focus()
                Catch
                    InstServer.LogStatus("Front Panel Error: " & Me.Title & " panel failed to set focus on the default control", EventLogEntryType.Warning)
                End Try
            End If

            'Presets saved here need to be reflected in the UI.
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + "\..\Config\Environmental.ag") Then
                ' The environmental data-logging button is shown only when that config file exists
                ' beside the application's folder.
                Me.btnEnviro.Visible = True
            Else
                Me.btnEnviro.Visible = False
            End If

            ' Clearing the name also fires TextChanged, so lblCurrentPath shows just the folder
            ' until a name is typed.
            Me.txtFileName.Text = ""

            ForceRefresh()


            ' allow the preset loading to set the file extension
            ' to the last one
            fileSuffix = UIManager.FileTypeSuffixWhenExportPanelOpens

            ' The suffix stored in UIManager is used once and then reset to empty, so the next
            ' opening does not repeat it. Without one, an unset combo falls back to CSV and an
            ' existing choice is kept.
            If FileSuffix IsNot Nothing AndAlso FileSuffix.Length > 0 Then
                Me.cmbFileType.SelectedIndex = GetFileTypeIndexFromSuffix(FileSuffix)
                UIManager.FileTypeSuffixWhenExportPanelOpens = String.Empty
            ElseIf Me.cmbFileType.SelectedIndex = -1 Then
                Me.cmbFileType.SelectedIndex = 0
            End If


        Catch Ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, _
            Me.lblTitle.Text & " Panel failed to load values from the instrument server.", Ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' SettingsLoad hid the toolbar and menu bar. Here, after the base cleanup, the main form's
    ''' full-screen cleanup runs. A failure is reported to the UI rather than thrown.
    ''' </summary>
    Public Overrides Sub CleanUp()
        Try
            MyBase.CleanUp()
            MainForm.CleanUpAfterFullScreenPanel()
        Catch Ex As Exception
            SendErrorToUI("Port Monitor: Error Closing Full Screen Panel", _
                        EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ExportNow()
    End Sub

    ''' <summary>
    ''' On a drive change, the folder last shown is saved for the drive being left, and the folder
    ''' last used on the new drive is opened. Both list boxes and the path label then follow it.
    ''' </summary>
    Private Sub DriveListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveListBox1.SelectedIndexChanged
        Try

            ' A -1 index is raised while ValidateDriveListBox clears the selection, and it is
            ' ignored here.
            If Me.DriveListBox1.SelectedIndex = -1 Then Exit Sub

            Try
                ' DirListBox1.Path still holds the old drive's folder at this point, which is why
                ' it is saved before the new path is set.
                MainForm.FsUpdateLastUsedFolder(DirListBox1.Path)
            Catch exIgnore As Exception
                'do nothing, if there was a problem updating the cache management there is nothing we can do
            End Try

            DirListBox1.Path = MainForm.FsGetLastUsedFolder(DriveListBox1.Drive)
            FileListBox1.Path = DirListBox1.Path

            FilenameEdited()

        Catch ex As System.IO.IOException

            ' An IOException, such as a drive that is not ready, is shown in a dialog and the
            ' lists are reset to drive D:. If that reset fails too, it is only logged.
            UIManager.FrontPanelBeginTabSpaceMode()

            MsgBox(ex.Message, MsgBoxStyle.Critical, "File I/O Error")

            UIManager.FrontPanelEndTabSpaceMode()

            Try

                DriveListBox1.Drive = "D:"
                DirListBox1.Path = DriveListBox1.Drive
                FileListBox1.Path = DirListBox1.Path
                lblCurrentPath.Text = DirListBox1.Path

            Catch ex2 As Exception

                InstServer.LogStatus(EventLogEntryType.Error, "Drive was invalid.  Attempting to change to drive C: also failed.", ex.ToString(), True, False)

            End Try

        Catch ex As Exception

            ' Any other error is logged as a warning and the panel stays open.
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)

        End Try

    End Sub


    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        Try
            ' A single click only copies the name into the text box and does not move focus.
            FileSelectItem(False)
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try

    End Sub

    Private Sub FileListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.DoubleClick
        Try
            ' An empty selection exits. Otherwise the selection event has already copied the name,
            ' so the export overwrites that file after ConfirmOverwrite asks.
            If FileListBox1.SelectedItem = "" Then Exit Sub
            ExportNow()
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub DirListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirListBox1.DoubleClick
        Try
            ' A double-click opens the highlighted folder the same way Enter or Space does.
            Me.FileExpandDirectory()
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub DirListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DirListBox1.KeyDown
        Try
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Space
                    ' Enter and Space open the highlighted folder because the front panel drives
                    ' this list by keys.
                    FileExpandDirectory()
            End Select
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try


    End Sub

    Private Sub FileListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileListBox1.KeyDown
        Try
            Select Case CType(e.KeyCode, System.Windows.Forms.Keys)
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Space
                    ' Enter or Space copies the name and also moves focus to Save, so a second
                    ' press exports.
                    FileSelectItem(True)
            End Select
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub


    'takes a single key command and determines what file or directory is being toggled by that key press.
    Public Overrides Sub FileExpandDirectory()
        ' DirListIndex follows the file-system list box rule: -1 is the open folder, 0 and up are
        ' its subfolders, and -2, -3 and so on are the parent, grandparent and further up. For
        ' example, -3 runs the loop twice, so "d:\data\run" becomes "d:\".
        Dim strCheckPath As String
        Dim DirEnd As Object
        Dim Count As Integer
        Dim Index As Integer

        Try

            strCheckPath = Me.DirListBox1.Path
            Index = Me.DirListBox1.DirListIndex
            Select Case Index
                Case Is = -1
                    ' Assigning the same path again makes the list re-read the open folder.
                    Me.DirListBox1.Path = Me.DirListBox1.Path
                Case Is >= 0
                    Me.DirListBox1.Path = Me.DirListBox1.Path & "\" & CStr(Me.DirListBox1.SelectedItem)
                Case Is < -1
                    For Count = 2 To -Me.DirListBox1.DirListIndex
                        strCheckPath = IO.Path.GetDirectoryName(strCheckPath)
                    Next
                    ' A bare drive such as "D:" gets a trailing backslash so it names the drive
                    ' root.
                    If strCheckPath.Length = 2 Then

                        strCheckPath = strCheckPath & "\"

                    End If

                    Me.DirListBox1.Path = strCheckPath

            End Select
            ' The file list and path label always follow the folder list, so lblCurrentPath points
            ' into the folder now shown.
            Me.FileListBox1.Path = Me.DirListBox1.Path
            FilenameEdited()

        Catch ex As Exception
            ' Any failure, such as a folder removed since it was listed, gets one generic dialog,
            ' and the cursor goes back to the arrow.
            UIManager.FrontPanelBeginTabSpaceMode()

            MsgBox("The specified folder is no longer accessible.", 48, _
                "File I/O Error")

            Me.FindForm.Cursor = Cursors.Arrow

            UIManager.FrontPanelEndTabSpaceMode()

        End Try

    End Sub

    ' Select a file to export.  Highlights item in list, and copies it to file name.
    Public Overrides Sub FileSelectItem(Optional ByVal Commit As Boolean = False)

        ' Setting the text raises txtFileName_TextChanged, which rebuilds lblCurrentPath from the
        ' folder and this name.
        Me.txtFileName.Text = CType(Me.FileListBox1.SelectedItem, String)
        If Commit Then
            Me.btnSave.Focus()
        End If

    End Sub

    ' Filename changedm build string filepath name
    Public Sub FilenameEdited()

        ' Adds a separator only when the folder lacks one: "d:\" with "run1" gives "d:\run1", and
        ' "d:\data" gives "d:\data\run1".
        If Me.DirListBox1.Path.EndsWith("\") Then
            Me.lblCurrentPath.Text = Me.DirListBox1.Path + Me.txtFileName.Text
        Else
            Me.lblCurrentPath.Text = Me.DirListBox1.Path + "\" + Me.txtFileName.Text
        End If
    End Sub

    ' Handles export of current settings to file.
    Private Sub ExportNow()

        ' Checks the name and folder, makes the extension match the file type, confirms any
        ' overwrite, then starts the export and closes the panel. lblCurrentPath is the path used
        ' from start to finish.
        Dim ext As String
        Dim TestPath As String
        Dim PathResponse As MsgBoxResult

        ' Gain exclusive control to UI functions so you can change the cursor without interruption.
        Me.FindForm.Cursor = Cursors.WaitCursor
        UIManager.FrontPanelBeginTabSpaceMode()


        ' Only leading spaces are removed; a name of only spaces becomes empty and is caught just
        ' below.
        Me.txtFileName.Text = Me.txtFileName.Text.TrimStart(New Char() {" "c})


        Try

            ' An Exit Sub inside this Try still runs the Finally block, so StopTheTabSpaceMode
            ' also runs on each exit from here on, as well as the explicit calls.
            If Me.txtFileName.Text = "" Then

                InstServer.LogStatus(EventLogEntryType.Warning, "Specify a filename before pressing export", "", True, False)

                StopTheTabSpaceMode()
                Exit Sub

            ElseIf Me.lblCurrentPath.Text.IndexOf("\\") > -1 Then

                MsgBox("UNC paths are not supported (eg:  \\server\sharename)." & ControlChars.NewLine _
                    & "Exit the application and map a network drive to save to a network location.", MsgBoxStyle.Information, "File I/O Error")

                Me.FindForm.Cursor = Cursors.Arrow

                UIManager.FrontPanelEndTabSpaceMode()

                Exit Sub

            ElseIf Not System.IO.Directory.Exists(System.IO.Path.GetPathRoot(Me.lblCurrentPath.Text)) Then

                MsgBox("The specified file is no longer accessible.", 48, _
                        "File I/O Error")

                Me.FindForm.Cursor = Cursors.Arrow

                UIManager.FrontPanelEndTabSpaceMode()

                Exit Sub

            End If


            'check if the directory portion of the filename exists
            TestPath = Me.lblCurrentPath.Text.Substring(0, Me.lblCurrentPath.Text.LastIndexOf("\"))

            If Not System.IO.Directory.Exists(TestPath) Then
                'ask if the user wants to create the directory
                PathResponse = MsgBox("The directory does not exist." & ControlChars.NewLine & TestPath _
                    & ControlChars.NewLine & ControlChars.NewLine & "Would you like to create it?", _
                    MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ODA: Save As")
                If PathResponse = MsgBoxResult.Yes Then
                    Try
                        System.IO.Directory.CreateDirectory(TestPath)
                    Catch ex As Exception
                        InstServer.LogStatus("Directory could not be created." & ControlChars.NewLine + ex.Message, EventLogEntryType.Warning)
                        StopTheTabSpaceMode()
                        Exit Sub
                    End Try
                Else
                    StopTheTabSpaceMode()
                    Exit Sub
                End If
            End If

            'determine export type based on combo box state
            '   File types
            Select Case Me.cmbFileType.SelectedIndex
                Case 0
                    ext = ".csv"
                Case 1
                    ext = ".jpg"
                Case 2
                    ext = ".bmp"
                Case 3
                    ext = ".tif"
                Case 4
                    ext = ".log"

            End Select

            ' FixFileExtension adds the type's extension unless the path already ends with it,
            ' ignoring case. The image cases depend on this, because SignalDelayedImageExport
            ' strips exactly four characters.
            Me.lblCurrentPath.Text = FixFileExtension(Me.lblCurrentPath.Text, ext)

            Dim fi As System.IO.FileInfo

            Try
                fi = New System.IO.FileInfo(Me.lblCurrentPath.Text)

                If fi.Exists Then
                    ' A non-zero And result counts as True, so an existing read-only file stops
                    ' the export before any prompt.
                    If fi.Attributes And System.IO.FileAttributes.ReadOnly Then
                        MsgBox("The specified file is marked as read-only, and cannot be modified.", MsgBoxStyle.Exclamation, "Read-Only File")
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If
                End If

            Catch ex2 As Exception
                'ignore, if the file can't be opened, then it won't be deleted, anyhow
                'the only exception thrown here is if the file exists, in which case the user will get a pathresponse check on the next screen
            End Try


            ' Only the CSV and log cases log "Export complete" here. The image cases just set the
            ' format and arm the timer, and the file is written later.
            InstServer.LogStatus("Please wait. Exporting " & Me.lblCurrentPath.Text, EventLogEntryType.Information)

            Select Case Me.cmbFileType.SelectedIndex
                Case 0

                    If ConfirmOverwrite(Me.lblCurrentPath.Text) Then

                        ' The three data-logging properties of this panel are passed only to the
                        ' CSV export.
                        InstServer.SystemUtility.ExportCSV(Me.lblCurrentPath.Text, True, True, EnvironmentalFormat, ContinuousExport, ContinuousFrequency)

                    Else
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If
                    InstServer.LogStatus(EventLogEntryType.Information, "Export complete: " & Me.lblCurrentPath.Text, "", False, False)

                Case 1
                    If ConfirmOverwrite(Me.lblCurrentPath.Text) Then
                        ' The capture format is set before the timer is armed, so the delayed save
                        ' writes the chosen type.
                        MainForm.ScreenCaptureUtil.ImageType = ImageFormat.Jpeg
                        SignalDelayedImageExport(Me.lblCurrentPath.Text)
                    Else
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If

                Case 2

                    If ConfirmOverwrite(Me.lblCurrentPath.Text) Then
                        MainForm.ScreenCaptureUtil.ImageType = ImageFormat.Bmp
                        SignalDelayedImageExport(Me.lblCurrentPath.Text)
                    Else
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If

                Case 3
                    If ConfirmOverwrite(Me.lblCurrentPath.Text) Then
                        MainForm.ScreenCaptureUtil.ImageType = ImageFormat.Tiff
                        SignalDelayedImageExport(Me.lblCurrentPath.Text)
                    Else
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If

                Case 4

                    If ConfirmOverwrite(Me.lblCurrentPath.Text) Then

                        ' The status log export also receives the main form's version string.
                        InstServer.SystemUtility.ExportStatusLog(Me.lblCurrentPath.Text, MainForm.GetMajorMinorVersionString())

                    Else
                        StopTheTabSpaceMode()
                        Exit Sub
                    End If
                    InstServer.LogStatus(EventLogEntryType.Information, "Export complete: " & Me.lblCurrentPath.Text, "", False, False)
            End Select

            If ContinuousExport Then
                InstServer.LogStatus("Data logging turned on.  Data will be logged to " & Me.lblCurrentPath.Text, EventLogEntryType.Information)
            End If


            ' The panel closes only on success; every early exit and every caught error leaves it
            ' open.
            closePanel()

            Exit Try


        Catch pex As ODA_FileIOException
            ' The file-I/O exception type gets its message logged without the stack text that
            ' other exceptions get.
            InstServer.LogStatus(EventLogEntryType.Error, "Export file failed: " & pex.Message, "", True, False)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Export file failed: " & ex.Message, ex.ToString, True, False)
        Finally
            ' Return from exclusive control to UI functions.
            StopTheTabSpaceMode()
        End Try


    End Sub

    ''' <summary>
    ''' Resets the cursor and leaves tab-space mode. It pairs with the begin call and WaitCursor set
    ''' at the start of ExportNow.
    ''' </summary>
    Private Sub StopTheTabSpaceMode()
        Me.FindForm.Cursor = Cursors.Arrow
        UIManager.FrontPanelEndTabSpaceMode()
    End Sub

    'Checks to see if the file already exists
    'if so, asks the user if they want to overwrite it.
    Private Function ConfirmOverwrite(ByVal Filename As String) As Boolean
        ' Returns True without asking when the file does not exist, and otherwise returns False
        ' only on an explicit No.
        Dim Win32MessageBoxResult As MsgBoxResult

        If System.IO.File.Exists(Filename) Then


            Win32MessageBoxResult = MsgBox(Filename _
                         & " already exists." & ControlChars.NewLine & "" _
                    & "Do you want to replace it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Export")
            If Win32MessageBoxResult = MsgBoxResult.No Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If


    End Function

    'save the appropriate image type file to the filesystem
    'set the screencapture util file name, the timer to
    'enabled, and then later the timer tick will do the image save
    'because it is done, asynchronously, we can't simply Return values from here.
    Private Sub SignalDelayedImageExport(ByVal Filename As String)
        Dim shortenedFileName As String

        ' The path is taken from lblCurrentPath, not from the argument. Its last four characters,
        ' the extension ExportNow added, are cut off: "d:\data\shot.jpg" becomes "d:\data\shot".
        shortenedFileName = lblCurrentPath.Text.Remove(lblCurrentPath.Text.Length - 4, 4)
        MainForm.ScreenCaptureUtil.Filename = shortenedFileName
        ' Arming the main form's timer is the only trigger for the capture, so errors during the
        ' save are not seen by ExportNow.
        MainForm.ImageTimer.Enabled = True

    End Sub


    ' <summary>Adds the desired extension to the end of a filename if it is not already there.
    '
    Public Shared Function FixFileExtension(ByVal AttemptedFilename As String, ByVal DesiredExtension As String) As String
        ' Compares the last four characters, ignoring case, with the desired extension:
        ' "d:\data\run1" gives "d:\data\run1.csv" and "RUN.CSV" is kept. A name shorter than four
        ' characters, such as "ab", gets "ab.csv" and is not extended twice. On an exception it
        ' logs and returns Nothing.
        Dim CurrentFileExtension As String

        Try
            If AttemptedFilename.Length < 4 Then AttemptedFilename &= DesiredExtension
            CurrentFileExtension = AttemptedFilename.Substring(AttemptedFilename.Length - 4, 4)
            If CurrentFileExtension.ToLower <> DesiredExtension Then
                AttemptedFilename &= DesiredExtension
            End If
            Return AttemptedFilename
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Filename extension error.  See Status Log for details.", ex.ToString(), True, False)
            Exit Function
        End Try


    End Function


    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged

        ' Every edit, whether typed, from a list pick or from FixExtension, keeps lblCurrentPath
        ' in step with the name.
        Me.FilenameEdited()

    End Sub

    Private Sub btnNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFolder.Click
        ' The dialog runs modally, and the refresh afterward lets a folder made in it appear in
        ' the list.
        ShowPanelNewFolder()
        ForceRefresh()
    End Sub

    Private Sub btnDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFolder.Click
        Dim DeleteFolderResponse As MsgBoxResult
        Dim di As System.IO.DirectoryInfo
        Dim LastPath As String = Me.DirListBox1.Path


        Dim HalfSecond As TimeSpan

        ' A Date field is a value type and is never Nothing, so the check always runs. Before the
        ' first deletion it holds Date's default, far more than two seconds ago, which lets the
        ' first click through.
        If Not IsNothing(Me.m_LastFolderDeletionTime) Then

            HalfSecond = Date.Now.Subtract(Me.m_LastFolderDeletionTime)

            ' A second press within two seconds of the last deletion attempt is ignored.
            If HalfSecond.TotalSeconds < 2 Then 'Pad the starts too soon. Some one must be leaning on the key.
                Exit Sub
            End If

        End If

        If Not System.IO.Directory.Exists(LastPath) Then
            SendErrorToUI("The folder '" & LastPath & "'Cannot be deleted because it does not exist", _
                                EventLogEntryType.Warning, True)
            Exit Sub
        End If


        Try

            di = New System.IO.DirectoryInfo(LastPath)

            ' Only a folder with no files and no subfolders may be deleted; otherwise the user is
            ' told and nothing happens.
            If (di.GetFiles.Length > 0) Or (di.GetDirectories.Length > 0) Then
                'folder contains files, can not be deleted
                UIManager.FrontPanelBeginTabSpaceMode()


                MsgBox("Cannot delete a folder until it is empty.", _
                       MsgBoxStyle.Exclamation, "Delete Failed")

                UIManager.FrontPanelEndTabSpaceMode()

                Exit Sub
            Else
                UIManager.FrontPanelBeginTabSpaceMode()

                DeleteFolderResponse = MsgBox("Are you sure you want to delete this folder?" _
                                                & ControlChars.NewLine & LastPath, _
                                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Folder")


            End If



        Catch ex As Exception
            ' If listing the folder fails, DeleteFolderResponse keeps its default value, which is
            ' not Yes, so the deletion below is skipped.
            SendErrorToUI("Could not delete folder - " & ex.Message, EventLogEntryType.Warning, True)
        Finally
            UIManager.FrontPanelEndTabSpaceMode()
        End Try

        If DeleteFolderResponse = MsgBoxResult.Yes Then
            Try
                ' The list moves to the parent before Delete, so it no longer points at the folder
                ' being removed. The path label follows it.
                Me.DirListBox1.Path = Me.DirListBox1.Path & "\.."
                Me.FilenameEdited()
                di.Delete()
                ForceRefresh()
            Catch ex As Exception
                SendErrorToUI("Could not delete folder - " & ex.Message, EventLogEntryType.Warning, True)
            Finally
                ' The time is recorded whether or not the deletion worked, so the two-second guard
                ' applies after failures too.
                Me.m_LastFolderDeletionTime = Date.Now
            End Try

        Else
            'User changed their mind
            'do nothing at all 
        End If

    End Sub

    ''' <summary>
    ''' Deletes the file named by lblCurrentPath, after the two-second repeat guard, an existence
    ''' check, an extension check and a Yes/No confirmation.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim ThisFile As String
        Dim DeleteFileResponse As MsgBoxResult
        Dim fi As System.IO.FileInfo
        Dim HalfSecond As TimeSpan

        ' The lowered copy is used only for the extension test and the messages; the deletion uses
        ' the path as typed.
        ThisFile = Me.lblCurrentPath.Text.ToLower()

        Try
            'stop the delete button from being hit
            'twice in quick succession
            If Not IsNothing(Me.m_LastFileDeletionTime) Then

                HalfSecond = Date.Now.Subtract(Me.m_LastFileDeletionTime)
                If HalfSecond.TotalSeconds < 2 Then 'pad the starts too soon. Some one must be leaning on the key.

                    Exit Sub

                End If

            End If

            If System.IO.File.Exists(Me.lblCurrentPath.Text) Then

                fi = New System.IO.FileInfo(Me.lblCurrentPath.Text)

            Else

                UIManager.FrontPanelBeginTabSpaceMode()
                MsgBox("File does not exist: " & ThisFile, MsgBoxStyle.Exclamation, "File not found")
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub

            End If

            ' Only the five extensions this panel writes can be deleted. A ".tiff" name fails this
            ' test and is refused.
            If ThisFile.EndsWith(".csv") Or
            ThisFile.EndsWith(".jpg") Or
            ThisFile.EndsWith(".bmp") Or
            ThisFile.EndsWith(".tif") Or
            ThisFile.EndsWith(".log") Then
            Else
                UIManager.FrontPanelBeginTabSpaceMode()
                MsgBox("The export panel only allows the deletion of .csv, .jpg, .tif, .bmp, and .log files.", 48, "Unable to delete file")
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            End If

            UIManager.FrontPanelBeginTabSpaceMode()

            'ask for confirmation on deletion
            DeleteFileResponse = MsgBox("Are you sure you want to delete this file?" _
                                    & ControlChars.NewLine & ThisFile, _
                                    MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete File")
            UIManager.FrontPanelEndTabSpaceMode()

            If DeleteFileResponse = MsgBoxResult.No Then Exit Sub

            Try
                UIManager.FrontPanelBeginTabSpaceMode()
                fi.Delete()
                ForceRefresh()
            Catch ex As Exception
                InstServer.LogStatus("Couldn't delete file - " + ex.Message, EventLogEntryType.Warning)
            Finally
                ' Setting the time in Finally starts the two-second guard even when the deletion
                ' threw.
                Me.m_LastFileDeletionTime = Date.Now
                UIManager.FrontPanelEndTabSpaceMode()
            End Try

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error deleting selected file. See Status Log for details.", ex.ToString(), True, False)
            Exit Sub
        End Try


    End Sub

#Region " Private Members "
    ''' <summary>
    ''' Times of the last folder and file deletion attempts, used to ignore repeat presses within
    ''' two seconds.
    ''' </summary>
    Private m_LastFolderDeletionTime As Date
    Private m_LastFileDeletionTime As Date
#End Region

    Private Sub ForceRefresh()

        Dim DirName As String
        Dim FolderPath As String

        ' The drive list is reset first, so a drive entry left stale by an earlier folder change
        ' is cleared before the lists are moved.
        ValidateDriveListBox()

        Try
            DirName = System.IO.Path.GetTempPath() & (Rnd() * 10000).ToString("#0000")
            System.IO.Directory.CreateDirectory(DirName)

            FolderPath = DirListBox1.Path
            DirListBox1.Path = DirName
            DirListBox1.Path = FolderPath
            FileListBox1.Path = DirName
            ' The switch to a freshly made folder and back makes both VB6 list boxes re-read the
            ' disk, so new or deleted entries appear. Rnd() is below 1, so the name is at most
            ' five digits; for example 0.1234 gives "1234" in the system's temporary folder.
            FileListBox1.Path = FolderPath
            ' A non-recursive Delete needs an empty folder, and this one was just made and nothing
            ' was put in it.
            System.IO.Directory.Delete(DirName)
        Catch ex As Exception
            InstServer.LogStatus("Failed to refresh files - " & ex.Message, EventLogEntryType.Warning)
        End Try

    End Sub

    Private Sub txtFileName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.Enter
        ' While the name box has focus, the on-screen alpha pad types into it and front-panel keys
        ' enter text. Leave undoes both, so the two handlers must stay paired.
        MainForm.AlphaPad.TextControl = txtFileName
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.AlphaEntry
    End Sub

    Private Sub txtFileName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.Leave
        MainForm.AlphaPad.TextControl = Nothing
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.Navigation
    End Sub

    Public Sub ShowPanelNewFolder()

        ' The new-folder dialog is owned by this panel's form and is disposed as soon as it
        ' closes.
        Dim nf As New frmNewFolder

        nf.ShowDialog(Me.FindForm())
        nf.Dispose()

    End Sub



    Public Property ContinuousExport() As Boolean
        Get
            Return m_ContinuousExport
        End Get
        Set(ByVal Value As Boolean)
            m_ContinuousExport = Value
        End Set
    End Property
    Private m_ContinuousExport As Boolean = False

    Public Property ContinuousFrequency() As Integer
        Get
            Return m_ContinuousFrequency
        End Get
        Set(ByVal Value As Integer)
            ' Even values are raised to the next odd value: 4 gives 5, 0 gives 1 and -2 gives -1.
            ' Odd values, including negative ones such as -3, are kept. The largest even Integer
            ' becomes Integer.MaxValue, so the step never overflows.
            If ((Value Mod 2) = 0) Then
                ' If dividing the value by two yeilds 0 then there is no remainder and is even
                ' Thus NOT == ODD
                Value += 1
            End If
            'VERIFY ODD VALUE
            m_ContinuousFrequency = Value
        End Set
    End Property
    Private m_ContinuousFrequency As Integer


    Public Property EnvironmentalFormat() As Boolean
        Get
            Return m_EnvironmentalFormat
        End Get
        Set(ByVal Value As Boolean)
            'User selection to use Enviro format
            m_EnvironmentalFormat = Value
        End Set
    End Property
    Private m_EnvironmentalFormat As Boolean = False


    Private Sub btnEnviro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnviro.Click

        ' The data-logging dialog runs modally. Its button shows only when the environmental
        ' config file exists, as set in SettingsLoad.
        Dim datalog As New frmDataLogging
        datalog.ShowDialog(Me.FindForm())
        datalog.Dispose()

    End Sub


    ''' <summary>
    ''' Replaces a known four-character extension on the typed name with the one for the selected
    ''' type, for example "run1.csv" becomes "run1.jpg" when JPEG is chosen. A name without a known
    ''' ending is left for ExportNow to extend.
    ''' </summary>
    Private Sub FixExtension()
        Dim extension As String

        Try

            'determine export type based on combo box state
            '   File types
            Select Case Me.cmbFileType.SelectedIndex
                Case 0
                    extension = ".csv"
                Case 1
                    extension = ".jpg"
                Case 2
                    extension = ".bmp"
                Case 3
                    extension = ".tif"
                Case 4
                    extension = ".log"
            End Select

            ' Names shorter than four characters have no extension to swap; this also covers the
            ' empty name set in SettingsLoad.
            If Me.txtFileName.Text.Length < 4 Then
                Exit Sub
            End If

            Select Case txtFileName.Text.ToLower().Substring(txtFileName.Text.Length - 4)

                Case ".csv"
                    If Not extension = ".csv" Then
                        ' Writing the text raises TextChanged, so lblCurrentPath shows the new
                        ' extension right away.
                        txtFileName.Text = txtFileName.Text.Substring(0, txtFileName.Text.Length - 4) & extension
                    End If
                Case ".jpg"
                    If Not extension = ".jpg" Then
                        txtFileName.Text = txtFileName.Text.Substring(0, txtFileName.Text.Length - 4) & extension
                    End If
                Case ".tif", ".tiff"
                    If Not extension = ".tif" Then
                        txtFileName.Text = txtFileName.Text.Substring(0, txtFileName.Text.Length - 4) & extension
                    End If
                Case ".bmp"
                    If Not extension = ".bmp" Then
                        txtFileName.Text = txtFileName.Text.Substring(0, txtFileName.Text.Length - 4) & extension
                    End If
                Case ".log"
                    If Not extension = ".log" Then
                        txtFileName.Text = txtFileName.Text.Substring(0, txtFileName.Text.Length - 4) & extension
                    End If
            End Select


        Catch ex As Exception

            InstServer.LogStatus(EventLogEntryType.Error, "Filename extension error. See Status Log for details.", ex.ToString(), True, False)
            Exit Sub
        End Try

    End Sub

    Private Sub cmbFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFileType.SelectedIndexChanged

        ' Each change of file type rewrites the name's extension to match.
        FixExtension()

    End Sub

    'naviagate to a directory that doesn't exist will cause an exception because the 
    'dirListBox won't have a corresponding Item in the driveListBox
    'So we must forcibly reset the driveListbox to get rid of that bad entry.
    Public Sub ValidateDriveListBox()
        ' Clearing the drive selection and restoring it raises DriveListBox1_SelectedIndexChanged
        ' twice. The -1 pass exits at once, and the restore pass saves the current folder and
        ' reopens the drive's last used folder.
        Dim oldSelection As Integer

        oldSelection = Me.DriveListBox1.SelectedIndex()
        Me.DriveListBox1.SelectedIndex = -1
        Me.DriveListBox1.SelectedIndex = oldSelection
    End Sub

#End Region

End Class
