' Provides a full-screen panel for choosing a folder and file name and saving the instrument state
' to an .oda file; it can also create folders and delete empty folders or .oda files. The drive,
' directory and file list boxes are chained: changing the drive sets the directory list, and the
' directory list sets the file list. The lblCurrentPath label holds the full target path.
' FilenameEdited rebuilds it from DirListBox1.Path and txtFileName, and SaveNow and
' BtnDelete_Click both read it. ForceRefresh makes the list boxes show changes on disk after a
' folder or file is created or deleted.
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6


Public Class ucFileSave

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Class Constants"
    ''' <summary>
    ''' Time of the last file delete attempt. BtnDelete_Click ignores clicks within two seconds of
    ''' it. Until the first delete it holds Date's default value, so the first click always passes.
    ''' </summary>
    Dim LastDeleteStartTime As Date 'time when last user clicked on delete (a file, not a folder)
    ''' <summary>
    ''' Same throttle for btnDeleteFolder_Click, set after each confirmed folder delete whether or
    ''' not it succeeded.
    ''' </summary>
    Dim LastDeleteFolderStartTime As Date ' ..folder
#End Region


    ''' <summary>Handle the panel load event</summary>
    ''' <remarks>Each time you open the panel (after the first time) the 'designer' control stays intact.
    ''' Therefore, you only want to run code for the user one time because the Load event only fires once..</remarks>
    Private Sub ucFileSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before the DesignMode check so the title also shows in the designer.
        lblTitle.Text = "Save State File"
        If DesignMode Then Exit Sub
        Try
            'add the front panel controls to the panel
            AddFrontPanelNavigation()

            ' Limits the file list to .oda state files, the only kind SaveNow writes.
            FileListBox1.Pattern = "*.oda"
        Catch ex As Exception
            'do nothing
        End Try
        Try
            ' Starting folder is chosen in order of preference: D:\data, then the root of D:, then
            ' the root of C:. If none exists, the throw is caught below and only logged.
            If System.IO.Directory.Exists("D:\data") Then
                DriveListBox1.Drive = "d:\"
                DirListBox1.Path = "d:\data"
                FileListBox1.Path = "d:\data"
            ElseIf System.IO.Directory.Exists("D:\") Then
                DriveListBox1.Drive = "d:\"
                DirListBox1.Path = "d:\"
                FileListBox1.Path = "d:\"
            ElseIf System.IO.Directory.Exists("C:\") Then
                DriveListBox1.Drive = "C:\"
                DirListBox1.Path = "C:\"
                FileListBox1.Path = "C:\"
            Else : Throw New ApplicationException("Could not find a valid drive to store data on.")
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Warning, lblTitle.Text & " failed to load the default directory.", "D:\Data, D:\, or C:\ were invalid paths", True, True)
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        ' Each call gives a control four neighbours for front-panel navigation. The second and
        ' third arguments form a ring (DriveListBox1, btnNewFolder, btnDeleteFolder, BtnDelete,
        ' txtFileName, btnSave and back). Each control's second argument is the one whose third
        ' argument points to it, so keep the ring closed when adding a control.
        DefineNeighbors(DriveListBox1, btnSave, btnNewFolder, FileListBox1, DirListBox1)
        DefineNeighbors(btnNewFolder, DriveListBox1, btnDeleteFolder, FileListBox1, DirListBox1)
        DefineNeighbors(btnDeleteFolder, btnNewFolder, BtnDelete, FileListBox1, DirListBox1)
        DefineNeighbors(BtnDelete, btnDeleteFolder, txtFileName, FileListBox1, DirListBox1)
        DefineNeighbors(txtFileName, BtnDelete, btnSave, FileListBox1, DirListBox1)
        DefineNeighbors(btnSave, txtFileName, DriveListBox1, btnCancel, btnCancel)
        DefineNeighbors(btnCancel, txtFileName, DriveListBox1, btnSave, btnSave)
        ' The list boxes get Nothing for the first two neighbours and only link to each other and
        ' the drive list.
        DefineNeighbors(DirListBox1, Nothing, Nothing, DriveListBox1, FileListBox1)
        DefineNeighbors(FileListBox1, Nothing, Nothing, DirListBox1, DriveListBox1)
    End Sub

    '-------------------
    ' Cancel button
    '-------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        closePanel()
    End Sub

#Region "Main Operation"
    ''' <summary>Handles the main loading of the panel</summary>
    ''' <remarks>This is ALMOST identical on EVERY panel with a few exceptions.</remarks>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)

        Try
            ' The base class is always called with True, whatever FocusOnDefaultItem is; only the
            ' local focus step below honours the flag.
            MyBase.SettingsLoad(True)

            With MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With

            ' Runs before the refresh so a drive that has gone away is reselected and its handler
            ' resets the folders.
            ValidateDriveListBox()

            If FocusOnDefaultItem Then
                Try
                    txtFileName.Focus()
                Catch ex As Exception
                    InstServer.LogStatus("Front Panel Error: " & Title & " panel failed to set focus on the default control", EventLogEntryType.Warning)
                End Try
            End If

            ' Clearing the name fires txtFileName_TextChanged, so lblCurrentPath goes back to just
            ' the current folder.
            txtFileName.Text = ""
            ForceRefresh()

        Catch ex As Exception
            'log a message and suggested user action
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

    ''' <summary>This panel needs to make the toolbar invisible when it is unloaded. However,
    ''' we cannot assume the toolbar should be visible when it is unloaded.</summary>
    Public Overrides Sub CleanUp()
        Try
            MyBase.CleanUp()
            ' Restores the main form's toolbar and menu state that SettingsLoad hid.
            MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

    '-------------------
    ' Save button
    '-------------------
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveNow()
    End Sub

#Region "Dirve, Folder, Files"

    Private Sub DriveListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveListBox1.SelectedIndexChanged
        Try

            ' ValidateDriveListBox briefly sets the index to -1 to force a reselect; that
            ' transient state is ignored here.
            If DriveListBox1.SelectedIndex = -1 Then Exit Sub

            Try
                ' Must run before DirListBox1.Path changes, because at this point it still holds
                ' the folder on the previously selected drive. Storing it lets a later return to
                ' that drive reopen the same folder.
                MainForm.FsUpdateLastUsedFolder(DirListBox1.Path)
            Catch ex As Exception
                'try to save the last used path, but this does not have to succeed
            End Try
            DirListBox1.Path = MainForm.FsGetLastUsedFolder(DriveListBox1.Drive)
            FileListBox1.Path = DirListBox1.Path

            FilenameEdited()

        Catch ioex As System.IO.IOException
            UIManager.FrontPanelBeginTabSpaceMode()
            MsgBox(ioex.Message, MsgBoxStyle.Critical, "File I/O Error")
            UIManager.FrontPanelEndTabSpaceMode()
            Try
                ' On an I/O error, such as a drive with no media, the panel falls back to drive D:
                ' and keeps all three controls and the path label consistent.
                DriveListBox1.Drive = "D:" : DirListBox1.Path = DriveListBox1.Drive : FileListBox1.Path = DirListBox1.Path
                lblCurrentPath.Text = DirListBox1.Path
            Catch ex As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Drive was invalid.  Attempting to change to drive C: also failed.", ioex.ToString, True, False)
            End Try
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        Try
            FileSelectItem(False)
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub FileListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.DoubleClick
        Try
            ' Nothing to save with an empty selection. Otherwise the SelectedIndexChanged handler
            ' has already copied the name into txtFileName, and SaveNow uses it.
            If FileListBox1.SelectedItem = "" Then Exit Sub
            SaveNow()
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub DirListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirListBox1.DoubleClick
        Try
            FileExpandDirectory()
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub DirListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DirListBox1.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Return, Keys.Space
                    FileExpandDirectory()
            End Select
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    Private Sub FileListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileListBox1.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Return, Keys.Space
                    ' Keyboard selection commits by moving focus to Save; mouse selection only
                    ' fills in the name.
                    FileSelectItem(True)
            End Select
        Catch ex As Exception
            InstServer.LogStatus(ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

    ''' <summary>Expands the selected directory in the Directory listbox</summary>
    Public Overrides Sub FileExpandDirectory()
        Try
            ' The negative-index branch walks up from this copy, so DirListBox1.Path is changed
            ' only once, to the final folder.
            Dim pathsave As String = DirListBox1.Path
            Select Case DirListBox1.DirListIndex
                Case -1 'unselected
                    ' No folder is highlighted, so the listing stays where it is and only the file
                    ' list and label are resynced below.
                    DirListBox1.Path = DirListBox1.Path
                Case Is >= 0 'positive
                    ' A zero or positive index is a subfolder of the current path, so its name is
                    ' appended.
                    DirListBox1.Path = DirListBox1.Path & "\" & DirListBox1.SelectedItem
                Case Is < -1 ' negative ("..")
                    ' Handle the case of ".." directories (they denote n levels above)
                    Dim delimPos As Object
                    Dim i As Integer
                    ' DirListIndex -1 is the current folder and each lower value is one level
                    ' further up, so this strips (-index - 1) trailing segments. Example:
                    ' "D:\data\run1" with index -3 strips twice to "D:\".
                    For i = 2 To -DirListBox1.DirListIndex
                        pathsave = IO.Path.GetDirectoryName(pathsave)
                    Next
                    ' A bare drive such as "D:" gets a backslash so it means the drive root.
                    If pathsave.Length = 2 Then pathsave &= "\"
                    DirListBox1.Path = pathsave
            End Select

            FileListBox1.Path = DirListBox1.Path
            FilenameEdited()
        Catch ex As Exception
            ' Any failure, including a folder removed since it was listed, ends here. Each modal
            ' message box in this file is wrapped in a
            ' FrontPanelBeginTabSpaceMode/FrontPanelEndTabSpaceMode pair, and every exit closes
            ' the pair.
            UIManager.FrontPanelBeginTabSpaceMode()
            MsgBox("The specified folder is no longer accessible.", MsgBoxStyle.Exclamation, "File I/O Error")
            FindForm.Cursor = Cursors.Arrow
            UIManager.FrontPanelEndTabSpaceMode()
            Exit Sub
        End Try
    End Sub

    Public Overrides Sub FileSelectItem(Optional ByVal Commit As Boolean = False)
        ' FileListBox entries are bare file names, so they go straight into the name box, and its
        ' TextChanged handler rebuilds the full path.
        txtFileName.Text = CStr(FileListBox1.SelectedItem)
        If Commit Then btnSave.Focus()
    End Sub

    Public Sub FilenameEdited()
        ' Avoids a doubled separator at a drive root: "D:\" with "run1" gives "D:\run1", and
        ' "D:\data" with "run1" gives "D:\data\run1".
        If DirListBox1.Path.EndsWith("\") Then
            lblCurrentPath.Text = DirListBox1.Path & txtFileName.Text
        Else : lblCurrentPath.Text = DirListBox1.Path & "\" & txtFileName.Text
        End If
    End Sub

    Private Sub SaveNow()
        FindForm.Cursor = Cursors.WaitCursor
        UIManager.FrontPanelBeginTabSpaceMode()

        ' Only leading spaces are removed, so a name of only spaces counts as empty below.
        txtFileName.Text = txtFileName.Text.TrimStart(New Char() {(" "c)})

        Try

            If txtFileName.Text = "" Then
                InstServer.LogStatus(EventLogEntryType.Warning, "Specify a filename before pressing save", "", True, False)
                FindForm.Cursor = Cursors.Arrow
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            ElseIf lblCurrentPath.Text.IndexOf("\\") > -1 Then
                MsgBox("UNC paths are not supported (eg:  \\server\sharename)." & vbCrLf & "Exit the application and map a network drive to save to a network location.", MsgBoxStyle.Information, "File I/O Error")
                FindForm.Cursor = Cursors.Arrow
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            ElseIf Not IO.Directory.Exists(IO.Path.GetPathRoot(lblCurrentPath.Text)) Then
                MsgBox("The specified file is no longer accessible.", MsgBoxStyle.Exclamation, "File I/O Error")
                FindForm.Cursor = Cursors.Arrow
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            Else
                ' The folder is the text before the last backslash: "D:\data\new\run1" gives
                ' "D:\data\new", which is offered for creation if missing.
                Dim directory As String = lblCurrentPath.Text.Substring(0, lblCurrentPath.Text.LastIndexOf("\"))
                If Not IO.Directory.Exists(directory) Then
                    Dim response As MsgBoxResult = MsgBox("The directory does not exist." & vbCrLf & directory & vbCrLf & vbCrLf & "Would you like to create it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ODA: Save As")
                    If response = MsgBoxResult.Yes Then
                        Try : IO.Directory.CreateDirectory(directory)
                        Catch e As Exception
                            InstServer.LogStatus("Directory could not be created: " & e.Message, EventLogEntryType.Warning)
                            FindForm.Cursor = Cursors.Arrow
                            UIManager.FrontPanelEndTabSpaceMode()
                            Exit Sub
                        End Try
                    Else
                        FindForm.Cursor = Cursors.Arrow
                        UIManager.FrontPanelEndTabSpaceMode()
                        Exit Sub
                    End If
                Else ' directory exists
                End If
            End If

            '-----------------------------
            'if no extension, add extension 
            '-----------------------------
            lblCurrentPath.Text = ucFileExport.FixFileExtension(lblCurrentPath.Text, ".oda")

            '-----------------------
            'check for overwrite
            '-----------------------
            If IO.File.Exists(lblCurrentPath.Text) Then
                Dim response As MsgBoxResult

                response = MsgBox(lblCurrentPath.Text & " already exists." & vbCrLf & "Do you want to replace it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "ODA: Save As")

                If response = MsgBoxResult.No Then
                    FindForm.Cursor = Cursors.Arrow
                    UIManager.FrontPanelEndTabSpaceMode()
                    Exit Sub
                End If
            End If

            Dim sExt As String

            ' A final guard: when the last four characters are not ".oda" in any letter case,
            ' ".oda" is appended. For example, "D:\data\run1.txt" returned unchanged would become
            ' "D:\data\run1.txt.oda".
            sExt = lblCurrentPath.Text.Substring(lblCurrentPath.Text.Length - 4, 4)

            If sExt.ToLower <> ".oda" Then
                lblCurrentPath.Text = lblCurrentPath.Text & ".oda"
            End If

            ' The panel closes before the save starts, so the "please wait" status and any error
            ' from StateSave appear after the panel has gone.
            closePanel()
            InstServer.LogStatus(EventLogEntryType.Information, "Please wait while file is saved.", "", False, False)

            UIManager.StateSave(lblCurrentPath.Text)

        Catch ex As Exception
            'log a message and suggested user action
            InstServer.LogStatus(EventLogEntryType.Error, "Save file Error: " & ex.Message, ex.ToString, True, False)
        Finally
            ' Runs on every way out of the Try, including the early Exit Sub branches and a
            ' successful save, so the cursor is always reset.
            FindForm.Cursor = Cursors.Arrow
            UIManager.FrontPanelEndTabSpaceMode()
        End Try

    End Sub

    Private Sub txtFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        FilenameEdited()
    End Sub

#End Region

#Region "Add, Delete Folder / Delete File"

    Private Sub btnNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFolder.Click
        ' The dialog is modal, so the refresh runs only after it closes and then shows any folder
        ' it created.
        ShowPanelNewFolder()
        ForceRefresh()
    End Sub

    Private Sub btnDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFolder.Click

        Dim response As MsgBoxResult, folder As IO.DirectoryInfo
        Dim currentDirectory As String = DirListBox1.Path
        Dim span As TimeSpan

        ' A Date is a value type, so this test always passes and the two-second check decides;
        ' before any delete the span from Date's default value is huge.
        If Not IsNothing(LastDeleteFolderStartTime) Then
            span = Date.Now.Subtract(LastDeleteFolderStartTime)
            'to prevent double clicks more than 2 second apart
            'first ensures that the button is disabled immediately
            'second prevents between 1 and 2 seconds wait time between clicks
            If span.TotalSeconds < 2 Then Exit Sub
        End If

        If Not System.IO.Directory.Exists(currentDirectory) Then
            SendErrorToUI("The folder '" & currentDirectory & "'Cannot be deleted because it does not exist", EventLogEntryType.Warning, True)
            Exit Sub
        End If

        Try
            folder = New IO.DirectoryInfo(currentDirectory)

            ' Only an empty folder may be deleted; files and subfolders are never removed here.
            If folder.GetFiles.Length > 0 Or folder.GetDirectories.Length > 0 Then
                UIManager.FrontPanelBeginTabSpaceMode()
                MsgBox("Cannot delete a folder until it is empty.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Delete Failed")
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            End If

            UIManager.FrontPanelBeginTabSpaceMode()
            response = MsgBox("Are you sure you want to delete this folder?" & vbCrLf & currentDirectory, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Folder")
        Catch ex As Exception
            SendErrorToUI("Could not delete folder - " & ex.Message, EventLogEntryType.Warning, True)
        Finally
            UIManager.FrontPanelEndTabSpaceMode()
        End Try


        ' If an error prevented the confirmation from showing, response keeps its default value,
        ' which is not Yes, so nothing is deleted.
        If response = MsgBoxResult.Yes Then
            Try
                ' Moves the listing to the parent before deleting, so the list box no longer shows
                ' the folder that is about to be removed.
                DirListBox1.Path = DirListBox1.Path & "\.."
                FilenameEdited()
                folder.Delete()
                ForceRefresh()
            Catch ex As Exception
                SendErrorToUI("Could not delete folder - " & ex.Message, EventLogEntryType.Warning, True)
            Finally
                LastDeleteFolderStartTime = DateTime.Now
            End Try
        Else 'do nothing
        End If

    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim response As MsgBoxResult
        Dim file As IO.FileInfo
        ' The lower-cased copy is used only for the messages and the extension test; the existence
        ' check and FileInfo use the path as typed.
        Dim filePath As String = lblCurrentPath.Text.ToLower
        Dim span As TimeSpan

        Try
            '-----------------------------------------
            ' Make sure the user isn't trigger happy
            '-----------------------------------------
            If Not IsNothing(LastDeleteStartTime) Then
                span = Date.Now.Subtract(LastDeleteStartTime)
                'to prevent double clicks more than 2 second apart
                'first ensures that the button is disabled immediately
                'second prevents between 1 and 2 seconds wait time between clicks
                If span.TotalSeconds < 2 Then Exit Sub
            End If

            '-----------------------
            'file must exist
            '-----------------------
            If IO.File.Exists(lblCurrentPath.Text) Then
                file = New System.IO.FileInfo(lblCurrentPath.Text)
            Else
                UIManager.FrontPanelBeginTabSpaceMode()
                MsgBox("File does not exist: " & filePath, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "File not found")
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            End If

            '--------------------------------------------------------------------------
            ' Prevent file deletion in the wrong extensions
            '--------------------------------------------------------------------------
            If Not filePath.EndsWith(".oda") Then
                UIManager.FrontPanelBeginTabSpaceMode()
                MsgBox("The application only allows the deletion of .oda files.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Unable to delete file")
                UIManager.FrontPanelEndTabSpaceMode()
                Exit Sub
            End If

            UIManager.FrontPanelBeginTabSpaceMode()
            response = MsgBox("Are you sure you want to delete this file?" & vbCrLf & filePath, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete File")
            UIManager.FrontPanelEndTabSpaceMode()
            If response = MsgBoxResult.Yes Then
                Try
                    UIManager.FrontPanelBeginTabSpaceMode()
                    file.Delete()
                    ForceRefresh()
                Catch ex As Exception
                    InstServer.LogStatus("Couldn't delete file - " & ex.Message, EventLogEntryType.Warning)
                Finally
                    ' The throttle restarts after every confirmed attempt, including a failed one.
                    LastDeleteStartTime = DateTime.Now
                    UIManager.FrontPanelEndTabSpaceMode()
                End Try
            Else 'do nothing
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Warning, _
                "Could not delete selected file.  See the status log for details.", _
                ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, False)
        End Try


    End Sub

    Private Sub ForceRefresh()

        Try
            ' Creates an empty temporary folder with a random four-digit name; Rnd returning 0.05
            ' gives 500, formatted as "0500". GetTempPath ends in a backslash, so the name joins
            ' directly.
            Dim folderToDelete As String = IO.Path.GetTempPath() & (Rnd() * 10000).ToString("#0000")
            IO.Directory.CreateDirectory(folderToDelete)
            Dim folderToReturnTo As String = DirListBox1.Path
            ' Pointing each list box away and back makes it re-read the folder, which shows files
            ' and folders just created or deleted. The temporary folder is removed afterwards.
            DirListBox1.Path = folderToDelete
            DirListBox1.Path = folderToReturnTo
            FileListBox1.Path = folderToDelete
            FileListBox1.Path = folderToReturnTo
            IO.Directory.Delete(folderToDelete)
        Catch ex As Exception
            InstServer.LogStatus("Failed to refresh files - " & ex.Message, EventLogEntryType.Warning)
        End Try
    End Sub

#End Region

    Private Sub txtFileName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.Enter

        ' While the name box has focus, alphanumeric pad input goes into it; txtFileName_Leave
        ' undoes both settings so front-panel keys go back to navigating.
        MainForm.AlphaPad.TextControl = txtFileName
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.AlphaEntry

    End Sub

    Private Sub txtFileName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.Leave
        MainForm.AlphaPad.TextControl = Nothing
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.Navigation
    End Sub

    Public Sub ShowPanelNewFolder()

        Dim f As New frmNewFolder
        ' Modal and owned by the hosting form; the dialog is disposed as soon as it closes.
        f.ShowDialog(Me.FindForm)
        f.Dispose()

    End Sub

    Public Sub ValidateDriveListBox()
        ' When the selected drive no longer exists, the same index is reselected through -1. This
        ' fires DriveListBox1_SelectedIndexChanged again, which resets the directory and file
        ' lists or falls back to D:.
        If Not System.IO.Directory.Exists(DriveListBox1.Drive) Then
            Dim selectedIndex As Integer = DriveListBox1.SelectedIndex
            DriveListBox1.SelectedIndex = -1
            DriveListBox1.SelectedIndex = selectedIndex
        End If
    End Sub

End Class
