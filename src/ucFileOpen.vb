Option Explicit On 

Imports System
Imports System.IO
Imports System.Math
Imports System.Diagnostics

Public Class ucFileOpen
  Inherits ODAPanel

  Private Sub ucFileOpen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    lblTitle.Text = "Recall State File"

    If DesignMode Then Return 'Leave if the panel is in design mode

    Try
      AddFrontPanelNavigation()
      FileListBox1.Pattern = "*.oda"
    Catch ex As Exception
    End Try
    Try
      ' The default folder is tried in the order D:\data, D:\, C:\.
      If Directory.Exists("D:\data") Then
        DriveListBox1.Drive = "d:\"
        DirListBox1.Path = "d:\data"
        FileListBox1.Path = "d:\data"
      ElseIf Directory.Exists("D:\") Then
        DriveListBox1.Drive = "d:\"
        DirListBox1.Path = "d:\"
        FileListBox1.Path = "d:\"
      ElseIf Directory.Exists("C:\") Then 'C: Drive is the only thing that MUST exist on the disk
        DriveListBox1.Drive = "C:\"
        DirListBox1.Path = "C:\"
        FileListBox1.Path = "C:\"
      Else
        Throw New ApplicationException("Could not find a valid drive to store data on.")
      End If
    Catch ex As Exception
      instServer.LogStatus(EventLogEntryType.Warning, lblTitle.Text & " failed to load the default directory.", "D:\Data, D:\, or C:\ were invalid paths", True, True)
    End Try


  End Sub

  Private Sub AddFrontPanelNavigation()
    ' ControlMap is used without New, so it is a value type and each Add stores its own copy.
    ' Fields must be reset before reuse because the local keeps the previous entry's values.
    Dim navSettings As ControlMap
    ' A new Collection each time, because adding the same control Name twice as a key would throw.
    ControlNavigator = New Collection

    ' Left and Right cycle Drive, Folder and File in a ring. Up and Down link the drive list and
    ' the buttons, and Left and Right swap between Recall and Cancel.
    navSettings.Up = btnRecall
    navSettings.Down = btnRecall
    navSettings.Left = FileListBox1
    navSettings.Right = DirListBox1
    ControlNavigator.Add(navSettings, DriveListBox1.Name)
    navSettings.Up = Nothing
    navSettings.Down = Nothing
    navSettings.Left = DriveListBox1
    navSettings.Right = FileListBox1
    ControlNavigator.Add(navSettings, DirListBox1.Name)
    navSettings.Up = Nothing
    navSettings.Down = Nothing
    navSettings.Left = DirListBox1
    navSettings.Right = DriveListBox1
    ControlNavigator.Add(navSettings, FileListBox1.Name)

    navSettings.Up = DriveListBox1
    navSettings.Down = DriveListBox1
    navSettings.Left = btnCancel
    navSettings.Right = btnCancel
    ControlNavigator.Add(navSettings, btnRecall.Name)
    navSettings.Up = DriveListBox1
    navSettings.Down = DriveListBox1
    navSettings.Left = btnRecall
    navSettings.Right = btnRecall
    ControlNavigator.Add(navSettings, btnCancel.Name)

    Console.WriteLine("Done registering nav info")
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    closePanel()
  End Sub

  Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
    Try
      MyBase.SettingsLoad()

      With MainForm
        ' CleanUp restores the toolbar and menu bar hidden here.
        .ToolBar1.Visible = False
        .HideMenuBar()
      End With

      ValidateDriveListBox()

      'Force the controls to update their selected items
      FileListBox1.Path = FileListBox1.Path
      DirListBox1.Path = DirListBox1.Path
      DriveListBox1.Drive = DriveListBox1.Drive

      If FocusOnDefaultItem Then
        FileListBox1.Focus()
      End If

      ForceRefresh()
    Catch ex As Exception
      instServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
    End Try
  End Sub

  Public Overrides Sub CleanUp()
    Try
      MyBase.CleanUp()
      MainForm.CleanUpAfterFullScreenPanel()
    Catch ex As Exception
      SendErrorToUI("Port Monitor: Error Closing Full Screen Panel", EventLogEntryType.Error, True)
    End Try
  End Sub

  Private Sub btnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall.Click
    RecallNow()
  End Sub

  Private Sub DriveListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveListBox1.SelectedIndexChanged

    Try
      ' Skips the temporary -1 set by ValidateDriveListBox.
      If DriveListBox1.SelectedIndex = -1 Then Exit Sub
      Try
        ' DirListBox1 still holds the previous drive's folder here, so this saves where the user
        ' was before switching. A failure to save must not block the drive change.
        MainForm.FsUpdateLastUsedFolder(DirListBox1.Path)
      Catch
      End Try

      ' The folder list and the file list are updated in this order so the file list always shows
      ' the folder now open.
      DirListBox1.Path = MainForm.FsGetLastUsedFolder(DriveListBox1.Drive)
      FileListBox1.Path = DirListBox1.Path

      lblCurrentPath.Text = DirListBox1.Path
    Catch ex As IO.IOException
      UIManager.FrontPanelBeginTabSpaceMode()
      MsgBox(ex.Message, MsgBoxStyle.Critical, "File I/O Error")
      UIManager.FrontPanelEndTabSpaceMode()
      Try
        ''Change to a drive that is available then reset the other components to match
        DriveListBox1.Drive = "d:"
        DirListBox1.Path = DriveListBox1.Drive
        FileListBox1.Path = DirListBox1.Path
        lblCurrentPath.Text = DirListBox1.Path
      Catch ex2 As Exception
        'This should only occur if the COD does not have a hard disk installed
        instServer.LogStatus(EventLogEntryType.Error, "Drive was invalid.  Attempting to change to drive C: also failed.", ex.ToString, True, False)
      End Try
    Catch ex As Exception
      instServer.LogStatus(EventLogEntryType.Warning, ex.Message, ex.ToString, True, True)
    End Try

  End Sub

  Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
    FileSelectItem(False)
  End Sub

  Private Sub FileListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.DoubleClick
    ' With no selection, SelectedItem is Nothing, which VB treats as equal to "".
    If FileListBox1.SelectedItem = "" Then Exit Sub
    RecallNow()
  End Sub

  Private Sub DirListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirListBox1.DoubleClick
    FileExpandDirectory()
  End Sub

  Private Sub DirListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DirListBox1.KeyDown
    Select Case e.KeyCode
      Case Keys.Enter, Keys.Space
        FileExpandDirectory()
    End Select
  End Sub

  Private Sub FileListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileListBox1.KeyDown
    Select Case e.KeyCode
      Case Keys.Enter, Keys.Space
        FileSelectItem(True)
    End Select
  End Sub


  Public Overrides Sub FileExpandDirectory()
    Dim startPath As String = DirListBox1.Path
    Dim slashPos As Object
    Dim i As Integer
    Try
      Select Case DirListBox1.DirListIndex
        Case -1 'This is a fail safe in case you click on an item in the dirListBox that is outside the directories
          DirListBox1.Path = DirListBox1.Path
        Case Is >= 0 'Expand the directory because an item was selected that was higher than the top-most level
          DirListBox1.Path = DirListBox1.Path & "\" & DirListBox1.SelectedItem
        Case Is < -1 'Go down the directory tree to the selected starting point
          ' DirListIndex -1 is the open folder, -2 its parent, and so on. Each pass drops one
          ' trailing segment, so index -3 on "d:\data\a\b" gives "d:\data".
          For i = 2 To -DirListBox1.DirListIndex
            startPath = IO.Path.GetDirectoryName(startPath)
          Next
          ' A bare "d:" would mean the current folder on that drive, so the root needs its
          ' trailing backslash.
          If startPath.Length = 2 Then startPath &= "\"
          DirListBox1.Path = startPath

      End Select
      FileListBox1.Path = DirListBox1.Path
      FileSelectItem()
    Catch ex As Exception
      UIManager.FrontPanelBeginTabSpaceMode()
      MsgBox("The specified folder is no longer accessible.", MsgBoxStyle.Exclamation, "File I/O Error")
      FindForm.Cursor = Cursors.Arrow
      UIManager.FrontPanelEndTabSpaceMode() 'MsgBox Displays on desktop enable
    End Try
  End Sub

  Public Overrides Sub FileSelectItem(Optional ByVal Commit As Boolean = False)
    ' Root paths already end in "\": "d:\" gives "d:\a.oda", while "d:\data" gives
    ' "d:\data\a.oda".
    If FileListBox1.Path.EndsWith("\") Then
      lblCurrentPath.Text = FileListBox1.Path & FileListBox1.SelectedItem
    Else
      lblCurrentPath.Text = FileListBox1.Path & "\" & FileListBox1.SelectedItem
    End If
    If Commit Then
      ' Enter on a file only moves focus to Recall, so recalling needs a second press.
      btnRecall.Focus()
    End If
  End Sub

  Private Sub RecallNow()
    Dim okToDelete As MsgBoxResult
    FindForm.Cursor = Cursors.WaitCursor
    Try
      If FileListBox1.FileName = "" Then
        InstServer.LogStatus("Select a filename before pressing recall", EventLogEntryType.Warning)
      Else
        ' Checks only the drive part, e.g. "d:\", of the path shown in lblCurrentPath.
        If Not Directory.Exists(IO.Path.GetPathRoot(lblCurrentPath.Text)) Then
          MsgBox("The specified file is no longer accessible.", MsgBoxStyle.Exclamation, "File I/O Error")
          FindForm.Cursor = Cursors.Arrow
          UIManager.FrontPanelEndTabSpaceMode() 'MsgBox Displays on desktop enable
          Exit Sub
        End If
        If File.Exists(FileListBox1.Path & "\" & FileListBox1.FileName) Then
          ' Every message box is bracketed by these two calls so front-panel keys can work in the
          ' dialog.
          UIManager.FrontPanelBeginTabSpaceMode()
          okToDelete = MsgBox("All current trace data and normalization data will be lost." & vbCrLf & "Are you sure you want to recall this file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "ODA: Recall State File")
          UIManager.FrontPanelEndTabSpaceMode()
          If okToDelete = MsgBoxResult.Yes Then
            UIManager.StateRecall(False, FileListBox1.Path & "\" & FileListBox1.FileName)
            closePanel()
          End If
        Else
          instServer.LogStatus(EventLogEntryType.Error, "The specified file does not exist.  Select a different file.", "The selected file was moved, renamed, or deleted through windows explorer or another external program.  The ODA's file listing will be refreshed so that another file may be selected.", True, False)
          ForceRefresh()
        End If
      End If
    Catch ex As Exception
      instServer.LogStatus("Error Recalling File: " & ex.ToString, EventLogEntryType.Error)
    Finally
      ' Restores the cursor on every path, including after the panel has closed.
      FindForm.Cursor = Cursors.Arrow
    End Try
  End Sub

  ''' <summary>
  ''' The file list boxes may not re-read a folder when their Path is set to the value it already
  ''' holds. Switching to an empty temporary folder and back forces a fresh listing, e.g. Rnd() =
  ''' 0.0123 gives "0123" in the system's temporary folder. Any failure, including creating or deleting that folder, is only
  ''' logged as a warning.
  ''' </summary>
  Private Sub ForceRefresh()
    Try
      'Create a temporary directory
      Dim tempDir As String = IO.Path.GetTempPath() & (Rnd() * 10000).ToString("#0000")
      Directory.CreateDirectory(tempDir)

      'Switch to the directory
      Dim origDir As String = DirListBox1.Path
      DirListBox1.Path = tempDir
      FileListBox1.Path = tempDir
      'If the original directory still exists, change back to it
      'Otherwise, display an error message
      If Directory.Exists(origDir) Then
        DirListBox1.Path = origDir
        FileListBox1.Path = origDir
      Else
        instServer.LogStatus(EventLogEntryType.Warning, "The specified directory no longer exists.  Switching to the root directory.", "The directory was most likely renamed, moved, or deleted outside of the ODA Application (eg: through windows explorer).", True, False)
        ' Falls back to the root of the same drive, e.g. "d:\data\old" becomes "d:\".
        DirListBox1.Path = origDir.Substring(0, 3)
        FileListBox1.Path = origDir.Substring(0, 3)
      End If

      Directory.Delete(tempDir)

    Catch ex As Exception
      instServer.LogStatus("Failed to refresh files - " & ex.Message, EventLogEntryType.Warning)
    End Try

  End Sub


  ''' <summary>
  ''' This method will force the DrvListBox to select the drive that is currently selected
  ''' This will force the FileSelectItem function to be called to keep all controls synced
  ''' </summary>
  Public Sub ValidateDriveListBox()

    ' SelectedIndexChanged is raised only when the index actually changes. The detour through -1
    ' makes reselecting the same drive raise it, and the handler ignores the -1 step.
    Dim idx As Integer = DriveListBox1.SelectedIndex
    DriveListBox1.SelectedIndex = -1 'The drive listbox is probably set to D: (probably because of the demo stuff)
    DriveListBox1.SelectedIndex = idx
  End Sub

End Class
