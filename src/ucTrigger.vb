' Lets the user pick single or repeat trigger mode and keeps that choice in the trigger mode
' parameters of the instrument server's measurement settings. SettingsLoad copies the stored
' trigger type into the two radio buttons. The shared CheckedChanged handler writes the buttons'
' state back and refreshes the main form's toolbar trigger button. The defaults button resets the
' stored parameters first and then reloads the panel without moving focus.
Option Strict On
Option Explicit On 

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Partial Public Class ucTrigger
    Inherits ODAPanel

#Region " Initialization Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    ''' <summary>
    ''' Reloading with False leaves focus where it is rather than moving it to a radio button.
    ''' </summary>
    Private Sub BtnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDefaults.Click
        ' Reset trigger mode settings
        InstServer.MeasState.MeasurementObj.Settings.TriggerModeParams.RestoreDefaults()

        ' Display updated values 
        SettingsLoad(False)
    End Sub

    Private Sub ucPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Title = "Trigger Mode"

            AddFrontPanelNavigation()

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' The second and third arguments link radSingle, radRepeat and btnClose in a ring, and the
    ''' last two pair btnClose with BtnDefaults.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(radSingle, btnClose, radRepeat, Nothing, Nothing)
        DefineNeighbors(radRepeat, radSingle, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, radRepeat, radSingle, _
                        BtnDefaults, BtnDefaults)
        DefineNeighbors(BtnDefaults, radRepeat, radSingle, _
                        btnClose, btnClose)

    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            'Force a call to the base function to init controls
            MyBase.SettingsLoad(True)

            ' The base call always gets True, and the caller's focus flag is applied only further
            ' down.
            With InstServer.MeasState.MeasurementObj.Settings.TriggerModeParams

                ' Any trigger type other than Single is shown as Repeat. Setting Checked here
                ' raises radTrigger_CheckedChanged whenever the state changes, so loading writes
                ' the same type back.
                If .TriggerType = Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon.eTriggerType.Single Then
                    radSingle.Checked = True
                Else
                    radRepeat.Checked = True
                End If

            End With

            ' Set default focus to the Trigger Mode Field if it is active
            If FocusOnDefaultItem Then
                If radSingle.Checked Then
                    radSingle.Focus()
                Else
                    radRepeat.Focus()
                End If
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, so it ignores sender and takes the type from radSingle
    ''' alone: checked means Single, otherwise Repeat.
    ''' </summary>
    Private Sub radTrigger_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepeat.CheckedChanged, radSingle.CheckedChanged

        Try
            With InstServer.MeasState.MeasurementObj.Settings.TriggerModeParams
                If radSingle.Checked Then
                    .TriggerType = ODACommon.eTriggerType.Single
                Else
                    .TriggerType = ODACommon.eTriggerType.Repeat

                End If
            End With

            ' Runs after every change to either button, including changes made while SettingsLoad
            ' fills the panel.
            MainForm.RefreshToolbarTriggerButton(False)

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to save values to the instrument server.", ex.Message, True, False)
        End Try

    End Sub


End Class
