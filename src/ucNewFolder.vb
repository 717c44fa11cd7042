''' <summary>
''' Asks for a folder name and creates that folder inside the directory currently shown by the file
''' Export or file Save panel, then closes the hosting form. While the text box has focus, the
''' on-screen alpha pad types into it and the front panel switches to alpha entry. Leaving the box
''' restores navigation mode. A failure is logged as a warning and leaves the dialog open so the
''' name can be changed.
''' </summary>
Public Class ucNewFolder
    Inherits ODAPanel
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
    Private Sub ucNewFolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const PanelName = "New Folder"
        Title = PanelName
        If Me.DesignMode Then
            'ODA panel methods are not valid within the Designer!
            Exit Sub
        End If
        AddFrontPanelNavigation()
    End Sub

    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(txtFolder, btnOK, btnOK, Nothing, Nothing)
        DefineNeighbors(btnOK, txtFolder, txtFolder, btnCancel, btnCancel)
        DefineNeighbors(btnCancel, txtFolder, txtFolder, btnOK, btnOK)
    End Sub

    Private Sub txtFolder_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolder.Enter
        ' Enter and Leave must stay paired, or the alpha pad would keep writing into this box
        ' after focus moves away.
        MainForm.AlphaPad.TextControl = txtFolder
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.AlphaEntry
    End Sub

    Private Sub txtFolder_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolder.Leave
        MainForm.AlphaPad.TextControl = Nothing
        UIManager.FrontPanelListenMode = DisplayUI.eFrontPanelListenMode.Navigation
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim fpath As String
        Dim ex As Exception
        Try
            Select Case UIManager.CurrentPanel
                Case DisplayUI.PanelName.fileExport
                    ' With a list path of C:\Data and the text Run1, this builds C:\Data\Run1.
                    fpath = MainForm.UcFileExport1.DirListBox1.Path & "\"
                Case DisplayUI.PanelName.fileSave
                    fpath = MainForm.UcFileSave1.DirListBox1.Path & "\"
                Case Else
                    ' Thrown only to reach the Catch below, where it is logged like any creation
                    ' error.
                    Throw New ApplicationException("Cannot create a new folder because the current panel is not Export or Save")
            End Select
            ' CreateDirectory also creates missing parent folders and does not fail if the folder
            ' already exists.
            System.IO.Directory.CreateDirectory(fpath & txtFolder.Text)
        Catch ex
            InstServer.LogStatus("Couldn't create folder: " & ex.Message, EventLogEntryType.Warning)
            ' Leaving here skips the close, so the dialog stays open after a failure.
            Exit Sub
        End Try
        Me.FindForm.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        closePanel()
    End Sub
    ''' <summary>
    ''' Overridden so that Cancel closes the whole hosting form, the same way a successful OK does.
    ''' </summary>
    Public Overrides Sub closePanel()
        Me.FindForm.Close()
    End Sub
End Class
