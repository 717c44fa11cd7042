' Shows the instrument server's status log as a newest-first list with a detail pane filled from
' the selected row. Load sets the title, front-panel navigation, the export link and the list
' columns; SettingsLoad then hides the main form's toolbar and menu and rebuilds the list from
' InstServer.StatusLogEntries. Clearing the log runs SettingsLoad again to redraw, CleanUp
' restores the main form, and the Save link opens the file export panel with a ".log" suffix.
Option Strict On
Option Explicit On 
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Public Class ucStatusLog
    Inherits ODAPanel

#Region " Width of possible data series to display "
    Private Const MAX_POINTS As Integer = 6000
#End Region

#Region " Layout management "

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '*** Do not add UI code below this line, since DesignMode check is here ***                
            Title = "Status Log"

            ' The title is set before this check so the designer still shows it; everything after
            ' needs MainForm and the live controls.
            If DesignMode Then Return
            AddFrontPanelNavigation()
            Me.InitializeLinkLabels()
            InitStatusListBox()
        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            ' The base load always gets True here, whatever FocusOnDefaultItem was passed.
            MyBase.SettingsLoad(True)

            ' The panel takes the full screen; CleanUp undoes this through
            ' CleanUpAfterFullScreenPanel.
            With MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With

            RefreshStatusListBox()

            If FocusOnDefaultItem = True Then
                If Me.lvwStatusLog.Items.Count > 0 Then
                    Me.lvwStatusLog.Focus()
                    ' These keystrokes are queued and reach whichever control has focus when they
                    ' are processed, so the btnClose.Focus call below can affect where they land.
                    System.Windows.Forms.SendKeys.Send("{down}") ' Avoid highlight
                    System.Windows.Forms.SendKeys.Send("{down}") ' Avoid highlight
                    System.Windows.Forms.SendKeys.Send("{up}") ' Avoid highlight
                    System.Windows.Forms.SendKeys.Send("{up}") ' Avoid highlight
                End If
                Me.btnClose.Focus()
            End If
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try


    End Sub

    Private Sub AddFrontPanelNavigation()
        ' The four detail text boxes send every direction back to the list. The list, the two
        ' buttons and the link form a loop, with the list filling the last two slots of each
        ' button and the link.
        DefineNeighbors(Me.txtDetail, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.txtMessageType, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.txtSummary, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.txtTime, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.lvwStatusLog, Nothing, Nothing, Me.btnClose, Me.btnClose)
        DefineNeighbors(Me.btnClear, Me.lnkSave, Me.btnClose, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.btnClose, Me.btnClear, Me.lnkSave, Me.lvwStatusLog, Me.lvwStatusLog)
        DefineNeighbors(Me.lnkSave, Me.btnClose, Me.btnClear, Me.lvwStatusLog, Me.lvwStatusLog)


    End Sub

    Public Overrides Sub CleanUp()
        Try
            ' The base cleanup runs before the main form's full-screen state is restored.
            MyBase.cleanUp()

            MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

#Region "Initialize ListView"
    Private Sub InitStatusListBox()
        lvwStatusLog.MultiSelect = False
        lvwStatusLog.View = View.Details
        ' The icon for each row comes from this shared list, at the index
        ' MainForm.ConvertMessageTypeToImageIndex returns.
        lvwStatusLog.SmallImageList = MainForm.ilstSmallMessageType
        ' Only two columns are created, so the detail and message-type subitems added in
        ' RefreshStatusListBox are stored but never shown. SelectStatusItem reads them from the
        ' row.
        lvwStatusLog.Columns.Add("Summary", 350, HorizontalAlignment.Left)
        lvwStatusLog.Columns.Add("Time", 126, HorizontalAlignment.Left)
        lvwStatusLog.HideSelection = False
    End Sub

    Private Sub RefreshStatusListBox()
        Try
            Dim i As Integer
            Dim aryStatusEntry() As StatusEntry

            ' Clearing first stops repeated SettingsLoad calls from adding duplicate rows.
            lvwStatusLog.Items.Clear()
            aryStatusEntry = InstServer.StatusLogEntries

            ' An empty array leaves the list empty, and a Nothing array raises an error that the
            ' Catch below reports.
            For i = 0 To aryStatusEntry.Length - 1
                Dim newEntry As New ListViewItem
                newEntry.ImageIndex = MainForm.ConvertMessageTypeToImageIndex(aryStatusEntry(i).MessageType)

                newEntry.Text = CType(aryStatusEntry(i).Summary, String)
                newEntry.SubItems.Add(CType(aryStatusEntry(i).TimeStamp, String))
                newEntry.SubItems.Add(CType(aryStatusEntry(i).Detail, String))
                newEntry.SubItems.Add(aryStatusEntry(i).MessageType.ToString) 'hidden column contains message type is string form
                ' Because each entry is inserted at index 0, an array A, B, C is shown as C, B, A.
                lvwStatusLog.Items.Insert(0, newEntry) ' Draw the newest at the top
            Next

        Catch ex As Exception
            SendErrorToUI("Error Refreshing Status Log: " & ex.Message, EventLogEntryType.Error, True)
        End Try

    End Sub

    Private Sub SelectStatusItem()
        Try
            ' When the selection is cleared, the event still fires but the text boxes keep their
            ' last values.
            If Me.lvwStatusLog.SelectedItems.Count() > 0 Then
                ' Subitem indices 0 to 3 follow the order RefreshStatusListBox adds them: summary,
                ' time, detail, type.
                txtSummary.Text = lvwStatusLog.SelectedItems(0).SubItems(0).Text
                txtTime.Text = lvwStatusLog.SelectedItems(0).SubItems(1).Text
                txtDetail.Text = lvwStatusLog.SelectedItems(0).SubItems(2).Text
                txtMessageType.Text = lvwStatusLog.SelectedItems(0).SubItems(3).Text
                If txtDetail.Text = "" Then
                    txtDetail.Text = "(No Details)"
                End If
            End If
        Catch ex As Exception
            SendErrorToUI("Error Selecting Status Item: " & ex.Message, EventLogEntryType.Error, True)
        End Try
    End Sub

#End Region

#Region " Link to Display on export screen; GetMyDestinationPanelFromLinkLabel "

    Private Sub InitializeLinkLabels()
        Dim panel As DisplayUI.PanelName
        panel = DisplayUI.PanelName.fileExport

        ' The link covers the whole label text and carries the fileExport panel name as its data,
        ' which GetDestinationPanelFromLinkLabel reads back when the link is clicked.
        Me.lnkSave.Links.Add(0, lnkSave.Text.Length, panel)
    End Sub

#End Region

#Region "Clean Up"
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            closePanel()
        Catch ex As Exception
            SendErrorToUI("Port Monitor: Error during shutdown", EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub
#End Region

    Private Sub lvwStatusLog_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwStatusLog.SelectedIndexChanged
        SelectStatusItem()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        InstServer.ClearStatusLog()
        ' With the default True, the list is rebuilt empty and focus moves to the Close button.
        SettingsLoad()
    End Sub

    Private Sub lnkSave_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSave.LinkClicked
        Try
            ' The suffix is set before the panel changes so the export panel already has it when
            ' it opens.
            UIManager.FileTypeSuffixWhenExportPanelOpens = ".log"
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel ' Force a complete screen refresh
            UIManager.CurrentPanel = GetDestinationPanelFromLinkLabel(CType(sender, LinkLabel))
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error following link", ex.ToString, True, True)
        End Try
    End Sub

End Class
