' Lets the user pick which measurement ports are enabled (port 1, port 2 or both) and writes that
' choice straight into the shared measurement settings held by InstServer. Each radio-button
' change calls UpdatePorts, which sets PortMode and then reruns normalization validation.
' SettingsLoad goes the other way, checking the radio button that matches the stored PortMode.
' Because setting Checked raises CheckedChanged when the value changes, loading can also write the
' same mode back and revalidate. A link label jumps to the power phase monitor panel.
Imports Agilent.RALVITRA.Ag86038x.UserInterface
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Namespace Global.Agilent.RALVITRA.Ag86038x.UserInterface
Public Class ucPorts
    Inherits ODAPanel


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region


    Private Sub Panel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Title = "Ports"

        ' Navigation and link setup are skipped while the panel is hosted in the designer.
        If Me.DesignMode Then
            Exit Sub
        End If

        ' Any exception during setup is swallowed, so the panel still shows, possibly without
        ' arrow-key navigation or a working link.
        Try
            AddFrontPanelNavigation()
            InitializeLinkLabels()

        Catch
        End Try

    End Sub

    Private Sub AddFrontPanelNavigation()

        ' To configure front panel arrow key navigation, simply define the neighbors of each control.
        ' Define the neighbors as follows: UP, DOWN, LEFT, RIGHT
        ' That is, specify which control the keyboard focus should move to when the corresponding arrow key is pressed.

        ControlNavigator = New Collection

        ' Specify neighbors here:
        DefineNeighbors(radPort1, btnClose, radPort2, Nothing, Nothing)
        DefineNeighbors(radPort2, radPort1, radPortAll, Nothing, Nothing)
        DefineNeighbors(radPortAll, radPort2, lnkPortMonitor, Nothing, Nothing)
        DefineNeighbors(lnkPortMonitor, radPortAll, btnClose, Nothing, Nothing)
        ' Left and right both point to btnDefaults, so those arrows move focus back and forth
        ' between the two buttons.
        DefineNeighbors(btnClose, lnkPortMonitor, radPort1, btnDefaults, btnDefaults)
        DefineNeighbors(btnDefaults, lnkPortMonitor, radPort1, btnClose, btnClose)

        Dim uaMap As ControlMap

    End Sub


    Private Sub radPort1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radPort1.CheckedChanged
        UpdatePorts()
    End Sub

    Private Sub radPort2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radPort2.CheckedChanged
        UpdatePorts()
    End Sub

    Private Sub radPortAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radPortAll.CheckedChanged
        UpdatePorts()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        RestoreDefaults()
    End Sub

    Private Sub InitializeLinkLabels()
        Dim AssociatedPanel As DisplayUI.PanelName
        AssociatedPanel = DisplayUI.PanelName.utilPowerPhaseMonitor
        ' The link covers the whole label text and carries the target panel as its link data.
        lnkPortMonitor.Links.Add(0, lnkPortMonitor.Text.Length, AssociatedPanel)
    End Sub

    Private Sub lnkPortMonitor_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPortMonitor.LinkClicked
        ' The target panel is set directly here rather than read from the link data.
        UIManager.CurrentPanel = DisplayUI.PanelName.utilPowerPhaseMonitor
    End Sub

    Private Sub UpdatePorts()

        With InstServer.MeasState.MeasurementObj.Settings

            If radPort1.Checked Then
                .PortMode = ODACommon.ePortsEnabled.Port1
            ElseIf radPort2.Checked Then
                .PortMode = ODACommon.ePortsEnabled.port2
            Else
                .PortMode = ODACommon.ePortsEnabled.BothPorts
            End If

            ' validate
            InstServer.NormalizationValidator.Validate()

        End With

    End Sub

    Private Sub RestoreDefaults()
        ' Checking radPort1 raises CheckedChanged, which writes Port1 to the settings through
        ' UpdatePorts.
        radPort1.Checked = True
    End Sub

    Public Overrides Sub SettingsSave()

    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            ' set Title and focus
            MyBase.SettingsLoad(True)

            If FocusOnDefaultItem = True Then
                SetInitialFocus(radPort1)
            End If


            With InstServer.MeasState.MeasurementObj.Settings

                ' A PortMode outside these three cases leaves the radio buttons as they are.
                Select Case .PortMode

                    Case ODACommon.ePortsEnabled.BothPorts
                        radPortAll.Checked = True

                    Case ODACommon.ePortsEnabled.Port1
                        radPort1.Checked = True

                    Case ODACommon.ePortsEnabled.port2
                        radPort2.Checked = True

                End Select

            End With
        Catch ex As Exception

            ' The panel title is prefixed so the log shows which panel failed.
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)

        End Try


    End Sub

End Class
End Namespace
