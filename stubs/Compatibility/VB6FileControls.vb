' Stand-in for the Microsoft.VisualBasic.Compatibility.VB6 DriveListBox, DirListBox and FileListBox
' controls: WinForms list controls that list the real drives (file-system roots), folders and files.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>Shared path handling of the three list boxes.</summary>
    Friend NotInheritable Class VB6PathHelper

        Private Sub New()
        End Sub

        ''' <summary>True where "/" separates folders (Mono on Linux): "\" is then read as "/" too.</summary>
        Friend Shared ReadOnly Property SlashSystem() As Boolean
            Get
                Return IO.Path.DirectorySeparatorChar = "/"c
            End Get
        End Property

        ''' <summary>
        ''' Gives the full form of a folder path, "\" read as "/" where "/" is the separator, ".."
        ''' resolved and no trailing separator except on a root ("/", "C:\").
        ''' </summary>
        Friend Shared Function NormalizeFolder(ByVal value As String) As String
            Dim p As String = value.Trim()
            ' A name that exists as written (on Linux "\" may be part of a folder name) is kept.
            If SlashSystem AndAlso Not Directory.Exists(p) Then p = p.Replace("\"c, "/"c)
            ' A bare drive such as "C:" names that drive's root here.
            If Not SlashSystem AndAlso p.Length = 2 AndAlso p.Chars(1) = ":"c Then p &= "\"
            p = IO.Path.GetFullPath(p)
            Dim root As String = IO.Path.GetPathRoot(p)
            Do While p.Length > root.Length AndAlso (p.EndsWith(IO.Path.DirectorySeparatorChar) OrElse p.EndsWith(IO.Path.AltDirectorySeparatorChar))
                p = p.Substring(0, p.Length - 1)
            Loop
            Return p
        End Function

        ''' <summary>Checks a folder path and gives its full form; throws as the VB6 controls do when the folder is missing.</summary>
        Friend Shared Function CheckedFolder(ByVal value As String) As String
            If value Is Nothing Then Throw New ArgumentNullException("Path")
            Dim p As String = NormalizeFolder(value)
            If Not Directory.Exists(p) Then Throw New DirectoryNotFoundException("Path not found: " & value)
            Return p
        End Function

        Friend Shared Function IsHidden(ByVal info As FileSystemInfo) As Boolean
            Return (info.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden OrElse info.Name.StartsWith(".")
        End Function

        Friend Shared Function CompareNames(ByVal a As String, ByVal b As String) As Integer
            Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>
    ''' Drop-down list of the drives: the file-system roots (Environment.GetLogicalDrives), e.g. "/"
    ''' on Linux or "C:\", "D:\" on Windows.
    ''' </summary>
    Public Class DriveListBox
        Inherits System.Windows.Forms.ComboBox

        Public Sub New()
            MyBase.New()
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            FillDrives()
            ' The drive of the current folder is selected at the start, as in VB6.
            Dim idx As Integer = IndexOfDrive(IO.Path.GetPathRoot(Environment.CurrentDirectory))
            If idx < 0 AndAlso Items.Count > 0 Then idx = 0
            Me.SelectedIndex = idx
        End Sub

        Private Sub FillDrives()
            Dim current As String = Nothing
            If SelectedIndex >= 0 Then current = CStr(Items(SelectedIndex))
            Dim drives As String() = Environment.GetLogicalDrives()
            ' The list is rebuilt only when the set of drives changed, so the selection and its
            ' events stay untouched otherwise.
            Dim same As Boolean = drives.Length = Items.Count
            If same Then
                For i As Integer = 0 To drives.Length - 1
                    If CStr(Items(i)) <> drives(i) Then same = False : Exit For
                Next
            End If
            If same Then Return
            BeginUpdate()
            Items.Clear()
            For Each d As String In drives
                Items.Add(d)
            Next
            EndUpdate()
            If current IsNot Nothing Then SelectedIndex = IndexOfDrive(current)
        End Sub

        ''' <summary>Index of the drive holding the given path ("d:", "d:\", "D:\data", "/home"), or -1.</summary>
        Private Function IndexOfDrive(ByVal value As String) As Integer
            If value Is Nothing Then Return -1
            Dim v As String = value.Trim()
            If VB6PathHelper.SlashSystem Then v = v.Replace("\"c, "/"c)
            If v.Length = 0 Then Return -1
            For i As Integer = 0 To Items.Count - 1
                Dim d As String = CStr(Items(i))
                Dim dNoSep As String = d.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
                If dNoSep.Length = 0 Then
                    ' The single root "/" holds every absolute path.
                    If v.StartsWith(d) Then Return i
                ElseIf v.StartsWith(dNoSep, StringComparison.OrdinalIgnoreCase) AndAlso
                       (v.Length = dNoSep.Length OrElse v.Chars(dNoSep.Length) = IO.Path.DirectorySeparatorChar OrElse v.Chars(dNoSep.Length) = IO.Path.AltDirectorySeparatorChar) Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The selected drive as a root path. Setting it to a drive that is not present throws an
        ''' IOException (VB6: "Device unavailable"); setting a new drive raises SelectedIndexChanged.
        ''' </summary>
        Public Property Drive() As String
            Get
                If SelectedIndex < 0 Then
                    If Items.Count = 0 Then Return ""
                    Return CStr(Items(0))
                End If
                Return CStr(Items(SelectedIndex))
            End Get
            Set(ByVal value As String)
                FillDrives()
                Dim idx As Integer = IndexOfDrive(value)
                If idx < 0 Then Throw New IOException("Device unavailable: " & value)
                SelectedIndex = idx
            End Set
        End Property

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            ' Drives may come and go (mounted media): the list is refreshed when it opens.
            FillDrives()
            MyBase.OnDropDown(e)
        End Sub
    End Class

    ''' <summary>
    ''' Folder tree list. The items are the open folder's ancestors from the root down to the open
    ''' folder itself, then its subfolders. DirListIndex counts as in VB6: -1 is the open folder, -2
    ''' its parent and so on up; 0, 1, ... are the subfolders.
    ''' </summary>
    Public Class DirListBox
        Inherits System.Windows.Forms.ListBox

        Private m_path As String
        ''' <summary>Number of items that are the open folder and its ancestors.</summary>
        Private m_pathItemCount As Integer

        Public Sub New()
            MyBase.New()
            Me.DrawMode = DrawMode.OwnerDrawFixed
            Try
                Me.Path = Environment.CurrentDirectory
            Catch ex As Exception
                m_path = Environment.CurrentDirectory
            End Try
        End Sub

        ''' <summary>
        ''' The open folder. Setting it (even to the same value) reads the folder again; a missing
        ''' folder throws DirectoryNotFoundException. "\" separators, ".." and roots are accepted.
        ''' </summary>
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value.Trim().Length = 0 Then value = m_path
                Dim p As String = VB6PathHelper.CheckedFolder(value)
                ' The subfolders are read before anything changes, so a folder that cannot be read
                ' leaves the list as it was.
                Dim subDirs As New List(Of String)
                For Each d As DirectoryInfo In New DirectoryInfo(p).GetDirectories()
                    If Not VB6PathHelper.IsHidden(d) Then subDirs.Add(d.Name)
                Next
                subDirs.Sort(AddressOf VB6PathHelper.CompareNames)

                Dim chain As New List(Of String)
                Dim walk As DirectoryInfo = New DirectoryInfo(p)
                Do While walk IsNot Nothing
                    If walk.Parent Is Nothing Then chain.Insert(0, walk.FullName) Else chain.Insert(0, walk.Name)
                    walk = walk.Parent
                Loop

                m_path = p
                BeginUpdate()
                Items.Clear()
                For Each s As String In chain
                    Items.Add(s)
                Next
                For Each s As String In subDirs
                    Items.Add(s)
                Next
                m_pathItemCount = chain.Count
                EndUpdate()
                ' The open folder is the highlighted item (DirListIndex -1).
                If m_pathItemCount > 0 Then SelectedIndex = m_pathItemCount - 1
            End Set
        End Property

        ''' <summary>VB6 index of the selected item: -1 the open folder, -2, -3, ... its ancestors, 0, 1, ... its subfolders.</summary>
        Public ReadOnly Property DirListIndex() As Integer
            Get
                If SelectedIndex < 0 Then Return -1
                Return SelectedIndex - m_pathItemCount
            End Get
        End Property

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                ' Ancestors are indented by depth and the subfolders one step below the open folder.
                Dim level As Integer = Math.Min(e.Index, m_pathItemCount)
                Dim marker As String = If(e.Index < m_pathItemCount, "- ", "+ ")
                Dim r As New Rectangle(e.Bounds.X + level * 8, e.Bounds.Y, Math.Max(1, e.Bounds.Width - level * 8), e.Bounds.Height)
                Dim color As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, Me.ForeColor)
                TextRenderer.DrawText(e.Graphics, marker & CStr(Items(e.Index)), e.Font, r, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    ''' <summary>
    ''' File list of a folder, filtered by Pattern (one or more wildcards separated by ';', matched
    ''' without regard to case; "*.*" is every file). Hidden files are left out, as in VB6.
    ''' </summary>
    Public Class FileListBox
        Inherits System.Windows.Forms.ListBox

        Private m_path As String
        Private m_pattern As String = "*.*"
        Private m_matchers As Regex() = BuildMatchers("*.*")

        Public Sub New()
            MyBase.New()
            Me.Sorted = False
            Try
                Me.Path = Environment.CurrentDirectory
            Catch ex As Exception
                m_path = Environment.CurrentDirectory
            End Try
        End Sub

        ''' <summary>The listed folder. Setting it (even to the same value) reads the folder again; a missing folder throws.</summary>
        Public Property Path() As String
            Get
                Return m_path
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value.Trim().Length = 0 Then value = m_path
                Dim p As String = VB6PathHelper.CheckedFolder(value)
                Dim names As List(Of String) = ReadFiles(p)
                m_path = p
                ShowFiles(names)
            End Set
        End Property

        ''' <summary>Wildcards of the files listed, several separated by ';' (e.g. "*.csv;*.log").</summary>
        Public Property Pattern() As String
            Get
                Return m_pattern
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value.Trim().Length = 0 Then value = "*.*"
                m_pattern = value
                m_matchers = BuildMatchers(value)
                If m_path IsNot Nothing AndAlso Directory.Exists(m_path) Then
                    Try
                        ShowFiles(ReadFiles(m_path))
                    Catch ex As Exception
                        Items.Clear()
                    End Try
                End If
            End Set
        End Property

        ''' <summary>Name of the selected file, or "" when none is selected.</summary>
        Public ReadOnly Property FileName() As String
            Get
                If SelectedIndex < 0 Then Return ""
                Return CStr(Items(SelectedIndex))
            End Get
        End Property

        Private Function ReadFiles(ByVal folder As String) As List(Of String)
            Dim names As New List(Of String)
            For Each f As FileInfo In New DirectoryInfo(folder).GetFiles()
                If VB6PathHelper.IsHidden(f) Then Continue For
                For Each m As Regex In m_matchers
                    If m.IsMatch(f.Name) Then names.Add(f.Name) : Exit For
                Next
            Next
            names.Sort(AddressOf VB6PathHelper.CompareNames)
            Return names
        End Function

        Private Sub ShowFiles(ByVal names As List(Of String))
            BeginUpdate()
            Items.Clear()
            For Each n As String In names
                Items.Add(n)
            Next
            EndUpdate()
        End Sub

        Private Shared Function BuildMatchers(ByVal pattern As String) As Regex()
            Dim list As New List(Of Regex)
            For Each part As String In pattern.Split(";"c)
                Dim w As String = part.Trim()
                If w.Length = 0 Then Continue For
                If w = "*.*" OrElse w = "*" Then
                    list.Add(New Regex("^.*$"))
                Else
                    Dim rx As String = "^" & Regex.Escape(w).Replace("\*", ".*").Replace("\?", ".") & "$"
                    list.Add(New Regex(rx, RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant))
                End If
            Next
            If list.Count = 0 Then list.Add(New Regex("^.*$"))
            Return list.ToArray()
        End Function
    End Class

End Namespace
