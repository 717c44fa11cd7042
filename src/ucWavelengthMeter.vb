''' <summary>
''' Front-panel control that reports whether the wavelength meter was detected and offers an OK
''' button that closes the panel. On load it sets the title and, outside the designer, wires focus
''' navigation and shows the first image. SettingsLoad reads the Detected flag from the instrument
''' server's settings and shows lblPreset only when nothing was detected.
''' </summary>
Public Class ucWavelengthMeter

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ucWavelengthMeter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Wavelength Meter"

            ' Title is set before this check so the designer still shows it, while navigation and
            ' image setup run only at runtime.
            If DesignMode Then Exit Sub

            AddFrontPanelNavigation()

            picWavelengthMeter.Image = ImageList1.Images(0)

        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try

    End Sub

    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(txtAddress, btnOK, btnOK, Nothing, Nothing)

        DefineNeighbors(txtDetected, btnOK, btnOK, Nothing, Nothing)

        DefineNeighbors(btnOK, btnOK, btnOK, Nothing, Nothing)

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ClosePanel()
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try

            MyBase.SettingsLoad()
            If FocusOnDefaultItem = True Then btnOK.Focus()

            If InstServer.MeasState.MeasurementObj.Settings.MWMParams.Detected = True Then
                txtDetected.Text = "Detected"
                lblPreset.Visible = False
            Else
                txtDetected.Text = "Not Detected"
                lblPreset.Visible = True
            End If

        Catch ex As Exception

            ' Errors here go to the instrument server's log, prefixed with the panel title.
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)

        End Try
    End Sub
End Class
