' Presents a quick-setup wizard step for choosing one of three measurement types. Each choice
' shows a matching picture and writes a dispersion mode into UIManager.QuickSetupSettings. On
' load, the pictures are stacked at one spot. SettingsLoad hides the main form's toolbar and menu
' bar, defines keyboard neighbors and focuses the first option. Next and Previous move the wizard
' by setting UIManager.CurrentPanel, and Discard closes the panel.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Public Class ucWizMeasType
    Inherits ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Quick Setup - Measurement Type"
            ' The title is set before this check so the designer still shows it, while the runtime
            ' layout below is skipped there.
            If Me.DesignMode Then Exit Sub

            ' Stacking all three pictures on the swept picture's position lets the checked handler
            ' swap them in place by visibility alone.
            picStepped.Location = picSwept.Location
            picSteppedPol.Location = picSwept.Location

        Catch ex As Exception
            ' Load failures are logged through InstServer instead of propagating out of the Load
            ' event.
            InstServer.LogStatus(EventLogEntryType.Error, "Error Loading " & Me.lblTitle.Text & " Panel", ex.Message, True, True)
        End Try
    End Sub
    Public Sub RestoreDefaults()
        ' Unchecking first makes setting True raise CheckedChanged even when swept was already
        ' selected, so the picture and dispersion mode are reapplied.
        radGDSwept.Checked = False
        radGDSwept.Checked = True
    End Sub
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad(True)

            With MainForm
                .ToolBar1.Visible = False
                .HideMenuBar()
            End With

            DefineAllNeighbors()

            'Set the default focused object
            If FocusOnDefaultItem Then
                Me.SetInitialFocus(Me.radGDSwept)
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub
    Private Sub DefineAllNeighbors()

        ' The three options link to one another and to btnNext, and the three buttons link to one
        ' another and back to radAllStepped and radGDSwept.
        DefineNeighbors(radGDSwept, btnNext, radGDStepped, Nothing, Nothing)
        DefineNeighbors(radGDStepped, radGDSwept, radAllStepped, Nothing, Nothing)
        DefineNeighbors(radAllStepped, radGDStepped, btnNext, Nothing, Nothing)

        DefineNeighbors(btnPrevious, radAllStepped, radGDSwept, btnDiscardExit, btnNext)
        DefineNeighbors(btnNext, radAllStepped, radGDSwept, btnPrevious, btnDiscardExit)
        DefineNeighbors(btnDiscardExit, radAllStepped, radGDSwept, btnNext, btnPrevious)
    End Sub
    Public Overrides Sub CleanUp()
        Try
            MyBase.CleanUp()
            MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            SendErrorToUI(Me.lblTitle.Text & " - Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub
    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub

    Private Sub btnDiscardExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiscardExit.Click
        closePanel()
    End Sub
    ''' <summary>
    ''' Navigation saves nothing here, because the dispersion mode was already stored when the
    ''' option changed.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        UIManager.CurrentPanel = DisplayUI.PanelName.setupWizQuality
    End Sub
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        UIManager.CurrentPanel = DisplayUI.PanelName.setupWizDUTConfig
    End Sub


    Private Sub radAny_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radGDSwept.CheckedChanged, radGDStepped.CheckedChanged, radAllStepped.CheckedChanged
        ' One selection change raises this twice, once for the button losing its check and once
        ' for the new one, so the early exit applies the change only once.
        If Not CType(sender, RadioButton).Checked Then Exit Sub

        If radGDSwept.Checked Then
            picSwept.Visible = True
            picStepped.Visible = False
            picSteppedPol.Visible = False
            UIManager.QuickSetupSettings.DispersionMode = ODACommon.eDispersionMode.eChromatic
        ElseIf radGDStepped.Checked Then
            picSwept.Visible = False
            picStepped.Visible = True
            picSteppedPol.Visible = False
            UIManager.QuickSetupSettings.DispersionMode = ODACommon.eDispersionMode.eStepChromaticNoPol
        ElseIf radAllStepped.Checked Then
            picSwept.Visible = False
            picStepped.Visible = False
            picSteppedPol.Visible = True
            UIManager.QuickSetupSettings.DispersionMode = ODACommon.eDispersionMode.eStepChromaticWPol
        End If
    End Sub
End Class
