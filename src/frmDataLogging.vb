' Sends the dialog's logging options to the main form's export panel on OK. Cancel closes without
' writing them, so the panel keeps its earlier settings.
Option Explicit On 
Option Strict On

Partial Public Class frmDataLogging

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With MainForm.UcFileExport1
            .EnvironmentalFormat = Me.chkIncludeEnvironmental.Checked
            .ContinuousExport = rbExportContinuously.Checked
            ' CInt rounds halves to even, so 2.5 gives 2.
            .ContinuousFrequency = CInt(nudCollectFrequency.Value)
        End With
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
