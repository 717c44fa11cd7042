#Region "Imports"
Imports System
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
#End Region

''' <summary>
''' A dialog for clearing normalization
''' </summary>
Public Class NormClearDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Form Events"

    ''' <summary>
    ''' User clicked the Cancel button.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is cleared on Cancel.
        Me.Close()
    End Sub

    ''' <summary>
    ''' User clicked the OK button.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Port data boxes start checked and the bias box starts unchecked, so pressing OK
        ' without changes clears both ports' data but keeps the bias.
        If chkModBias.Checked Then
            InstServer.NormState.NormalizationObj.ModBiasVoltage.RawDataValue = -5.0
        End If
        If chkPDA1.Checked = True Then
            ' Both the array and the Enabled flag are reset, so the port is left with no data
            ' and disabled.
            InstServer.NormState.NormalizationObj.Results.Port1.PDA.PDAArray = Nothing
            InstServer.NormState.NormalizationObj.Results.Port1.PDA.Enabled = False
        End If
        If chkPDA2.Checked = True Then
            InstServer.NormState.NormalizationObj.Results.Port2.PDA.PDAArray = Nothing
            InstServer.NormState.NormalizationObj.Results.Port2.PDA.Enabled = False
        End If
        If chkGDIL1.Checked = True Then
            InstServer.NormState.NormalizationObj.Results.Port1.ClearResults(True)
        End If
        If chkGDIL2.Checked = True Then
            InstServer.NormState.NormalizationObj.Results.Port2.ClearResults(True)
        End If

        ' Validation runs only after every selected item is cleared, so it sees the final
        ' state, and the info area is refreshed after validation to show its result.
        InstServer.NormalizationValidator.Validate()
        MainForm.InfoAreaUpdate()

        Me.Close()
    End Sub

#End Region

End Class
