' Lets the user pick one of three dispersion measurement types with radio buttons and keeps the
' instrument server's measurement settings in step with that choice. SettingsLoad reads the stored
' DispersionMode and checks the matching button. Any change of a button, whether from the user,
' from loading or from Defaults, runs UpdateDispersionMode, which writes the mode back and then
' re-runs normalization validation. Front-panel key navigation is built once on load, outside the
' designer.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class ucCDPMD
    Inherits ODAPanel
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Panel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Title = "Measurement Type"
        If Me.DesignMode Then
            ' Note that ODA panel method calls are not valid if the panel is 
            ' being loaded within the VS Designer, so don't make them here!
            Exit Sub
        End If

        Try
            ' Any error while building the navigation map is swallowed, so the panel still loads
            ' but without key navigation.
            AddFrontPanelNavigation()
        Catch
        End Try
    End Sub

    Private Sub AddFrontPanelNavigation()
        ControlNavigator = New Collection

        Dim ctrlmap As ODAPanel.ControlMap
        ctrlmap.Up = btnClose
        ctrlmap.Down = radDispCDStepped
        ctrlmap.Left = Nothing
        ctrlmap.Right = Nothing
        ' Each entry is keyed by control name. Up and Down form a cycle of Swept, Stepped, CD/PMD
        ' Stepped, Close and back to Swept, while Right and Left move between Close and Defaults
        ' only.
        Me.ControlNavigator.Add(ctrlmap, Me.radDispCDSwept.Name)

        ctrlmap.Up = radDispCDSwept
        ctrlmap.Down = radDispCDPMDStepped
        ctrlmap.Left = Nothing
        ctrlmap.Right = Nothing
        Me.ControlNavigator.Add(ctrlmap, Me.radDispCDStepped.Name)

        ctrlmap.Up = radDispCDStepped
        ctrlmap.Down = btnClose
        ctrlmap.Left = Nothing
        ctrlmap.Right = Nothing
        Me.ControlNavigator.Add(ctrlmap, Me.radDispCDPMDStepped.Name)

        ctrlmap.Up = radDispCDPMDStepped
        ctrlmap.Down = radDispCDSwept
        ctrlmap.Left = Nothing
        ctrlmap.Right = Me.btnDefaults
        Me.ControlNavigator.Add(ctrlmap, Me.btnClose.Name)

        ctrlmap.Up = radDispCDPMDStepped
        ctrlmap.Down = radDispCDSwept
        ctrlmap.Left = Me.btnClose
        ctrlmap.Right = Nothing
        Me.ControlNavigator.Add(ctrlmap, Me.btnDefaults.Name)

    End Sub

    Public Overrides Sub SettingsSave()
        Try
            UpdateDispersionMode()
        Catch
            ' The original exception is replaced, so callers see only this message built from the
            ' panel title.
            Throw New ApplicationException(lblTitle.Text & " Panel failed to save values to the instrument server.")
        End Try
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Dim ex As Exception

        Try
            ' The base load runs first, before focus and button states are set here.
            MyBase.SettingsLoad()
            If FocusOnDefaultItem Then
                Me.SetInitialFocus(radDispCDSwept)
            End If

            With InstServer.MeasState.MeasurementObj.Settings
                ' A mode outside these three cases leaves the buttons as they were.
                Select Case .DispersionMode
                    Case ODACommon.eDispersionMode.CDSwept
                        radDispCDSwept.Checked = True
                    Case ODACommon.eDispersionMode.CDStepped
                        radDispCDStepped.Checked = True
                    Case ODACommon.eDispersionMode.CDPMDStepped
                        radDispCDPMDStepped.Checked = True
                End Select
            End With
        Catch ex
            ' Load failures are logged and not rethrown, unlike SettingsSave, so the panel still
            ' opens.
            InstServer.LogStatus(EventLogEntryType.Error, _
                lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    Private Sub UpdateDispersionMode()
        With InstServer.MeasState.MeasurementObj.Settings
            ' CheckedChanged fires for both the button being cleared and the one being set.
            ' Whichever button is checked at that moment wins. If none is checked, DispersionMode
            ' keeps its previous value.
            If radDispCDSwept.Checked Then
                .DispersionMode = ODACommon.eDispersionMode.CDSwept
            ElseIf radDispCDStepped.Checked Then
                .DispersionMode = ODACommon.eDispersionMode.CDStepped
            ElseIf radDispCDPMDStepped.Checked Then
                .DispersionMode = ODACommon.eDispersionMode.CDPMDStepped
            End If
        End With

        'Manage alignment and wavelength choices accordingly
        InstServer.NormalizationValidator.Validate()
    End Sub


    Private Sub DispersionMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles radDispCDSwept.CheckedChanged, radDispCDStepped.CheckedChanged, radDispCDPMDStepped.CheckedChanged

        UpdateDispersionMode()

    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        RestoreDefaults()
    End Sub


    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    Private Sub RestoreDefaults()
        ' Setting Checked raises CheckedChanged, so this also writes CDSwept to the settings and
        ' re-validates.
        radDispCDSwept.Checked = True
    End Sub
End Class
