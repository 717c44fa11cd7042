' A configuration panel that shows the instrument server's low-power-warning setting in a checkbox
' and has a button that starts the heater set-point search. SettingsLoad reads the setting into
' the checkbox, and each toggle writes it straight back, so the OK button only closes the panel.
Option Explicit On 
Option Strict On

Public Class ucConfig
    Inherits Agilent.RALVITRA.Ag86038x.UserInterface.ODAPanel

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private Sub ucConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Configuration"

            ' Front-panel navigation is wired only at run time, but the title is still set in the
            ' designer.
            If Me.DesignMode = True Then Exit Sub

            AddFrontPanelNavigation()

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try

    End Sub
    Private Sub AddFrontPanelNavigation()
        ' Links the three controls in a ring, from heater set point to low power to OK and back,
        ' and leaves the last two neighbors empty.
        DefineNeighbors(btnHeaterSetPoint, btnOK, chkLowPower, Nothing, Nothing)
        DefineNeighbors(chkLowPower, btnHeaterSetPoint, btnOK, Nothing, Nothing)
        DefineNeighbors(btnOK, chkLowPower, btnHeaterSetPoint, Nothing, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.closePanel()
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad()

            If FocusOnDefaultItem = True Then btnOK.Focus()

            ' Setting Checked raises CheckedChanged only when the value changes, and that handler
            ' writes the same value back to the configuration.
            chkLowPower.Checked = modStartUp.InstServer.MeasState.MeasurementObj.Configuration.EnableLowPowerWarnings

        Catch ex As Exception
            modStartUp.InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    Private Sub chkLowPower_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLowPower.CheckedChanged
        modStartUp.InstServer.MeasState.MeasurementObj.Configuration.EnableLowPowerWarnings = chkLowPower.Checked
    End Sub

    Private Sub btnHeaterSetPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeaterSetPoint.Click
        modStartUp.InstServer.FindHeaterSetPoint()
    End Sub
End Class
