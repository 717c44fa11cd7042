Option Strict On
Option Explicit On

''' <summary>
''' Laser Setup panel (Setup > Laser). It shows the estimated time until the next TLS settling
''' (lambda zero) in lblNextLambdaZero, which DisplayUI.EventHandler_LambdaZeroProbability
''' fills and colours by probability, and lets the user settle the laser now.
''' </summary>
Partial Public Class ucTLSPower
    Inherits ODAPanel

#Region " Initialization Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Private Sub ucPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Title = "Laser Setup"

            AddFrontPanelNavigation()

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(btnSettleNow, btnClose, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, btnSettleNow, btnSettleNow, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Nothing is read from the server here: the time until the next settling arrives with each
    ''' LambdaZeroProbability event and stays on the label between openings.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        'Force a call to the base function to init controls
        MyBase.SettingsLoad(True)

        If FocusOnDefaultItem Then btnSettleNow.Focus()
    End Sub

    ''' <summary>
    ''' Starts a TLS settling now. Its progress comes back through LambdaZeroProgress and the new
    ''' estimate through LambdaZeroProbability.
    ''' </summary>
    Private Sub btnSettleNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettleNow.Click
        Try
            InstServer.ForceLambdaZero()
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to start TLS settling.", ex.Message, True, False)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

End Class
