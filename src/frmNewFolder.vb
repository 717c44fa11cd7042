' Routes front-panel input to the new-folder control while the dialog is open. On close, it
' returns input to whichever file panel UIManager reports as current.
#Region " Compiler Options "
Option Explicit On
Option Strict On

#End Region

Public Class frmNewFolder

    Private Sub frmNewFolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UIManager.RedirectFrontPanelInput(UcNewFolder1)
    End Sub

    Private Sub frmNewFolder_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Select Case UIManager.CurrentPanel
            Case DisplayUI.PanelName.fileSave
                UIManager.RedirectFrontPanelInput(MainForm.UcFileSave1)
            Case DisplayUI.PanelName.fileExport
                UIManager.RedirectFrontPanelInput(MainForm.UcFileExport1)
            ' Any other panel leaves input unrestored, and the failure is logged as an error with
            ' the panel's numeric value.
            Case Else
                InstServer.LogStatus(EventLogEntryType.Error, "Closing the new folder dialog failed to restore front panel operation to normal mode", "The current panel was not recognized: " & CInt(UIManager.CurrentPanel), True, True)
        End Select
    End Sub

End Class
