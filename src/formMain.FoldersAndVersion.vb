' Partial formMain members that find the remembered folder for a path's drive, format the product
' version, cap the process working set on each timer tick, and minimize the window when
' itmMinimize is clicked. The folder lookup reads the shared colRecentDirectories collection,
' keyed by the drive root with its backslash removed. When no usable folder is stored for that
' drive, it falls back to the bare drive.
Option Strict On
Imports System.IO
Imports Agilent.RALVITRA.Ag86038x
Imports Agilent.RALVITRA.Ag86038x.PluginFramework
Imports System.ApplicationException
Imports Agilent.RALVITRA.Ag86038x.UserInterface.Plugins

Partial Public Class formMain
    Inherits System.Windows.Forms.Form

#Region "Working Folder History Functions"
    ''' <summary>Retrieves last used folder for specified drive</summary>
    Public Function FsGetLastUsedFolder(ByVal strPath As String) As String
        Try
            ' Get drive letter for entry and remove backslash so we can use it as a key
            Dim strDrive As String = System.IO.Path.GetPathRoot(strPath)
            ' For example, "C:\Data\Logs" gives the root "C:\" and the key "C:".
            strDrive = strDrive.Replace("\", "")
            Try
                ' Any exception from the lookup or the cast lands in the inner catch and returns
                ' the drive key, so a drive with no entry still yields a starting point.
                Dim strLastFolder As String = CType(colRecentDirectories.Item(strDrive), String)
                ' Check for validity of path (folder still exists)
                If System.IO.Directory.Exists(strLastFolder) Then
                    Return strLastFolder
                Else
                    ' The stored folder no longer exists, so the drive key such as "C:" is
                    ' returned instead.
                    Return strDrive
                End If
            Catch ex As System.Exception
                Return strDrive
            End Try
        Catch ex As System.Exception
            ' Reached when the root cannot be taken, for example for a null path; the failure is
            ' logged and Nothing is returned.
            InstServer.LogStatus(System.Diagnostics.EventLogEntryType.Error, "Failed to retrieve entry from directory history", ex.ToString, False, True)
        End Try
        Return Nothing
    End Function
#End Region
#Region "GetMajorMinorVersionString"
    Public Function GetMajorMinorVersionString() As String
        Dim v As New System.Version(Me.ProductVersion)
        GetMajorMinorVersionString = v.Major & "." & v.Minor & "." & v.Build
    End Function
#End Region

#Region "Memory Release Timer Methods"
    Private Sub timerMemoryRelease_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerMemoryRelease.Tick
        Dim timeStart As Date = Now
        Dim memStart As Integer = System.Diagnostics.Process.GetCurrentProcess.WorkingSet
        ' Limits the working set to 20,000,000 bytes on every tick.
        System.Diagnostics.Process.GetCurrentProcess.MaxWorkingSet = New System.IntPtr(20000000)
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub itmMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itmMinimize.Click
        WindowState = System.Windows.Forms.FormWindowState.Minimized
    End Sub
#End Region
End Class
