Imports System.Environment
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.UserInterface.QuickSetupSettings
Public Class ucWizDUTConfig
    Inherits ODAPanel

#Region "  Windows Form Designer generated code  "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


#Region " UI EVENTS "

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Configure this panel - FontsAndColor, part of ODAtools
            Me.Title = "Quick Setup - DUT Configuration"

            ' Design mode stops here, so the designer keeps the four diagrams spread 16 pixels
            ' apart (x 288, 304, 320, 336). At run time all are stacked on pic1_1's spot, and
            ' ShowImageForRadioButton keeps exactly one visible.
            If Me.DesignMode Then Exit Sub

            ' place all 4 pictures on the same position:
            Me.pic1_2.Location = Me.pic1_1.Location
            Me.pic1_2TR.Location = Me.pic1_1.Location
            Me.pic2_2.Location = Me.pic1_1.Location

            DefineAllNeighbors()
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error Loading " & lblTitle.Text & " Panel", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checking rad1In1Out raises CheckedChanged and so also writes the settings, but only if it
    ''' was not already checked.
    ''' </summary>
    Public Sub RestoreDefaults()
        Me.rad1In1Out.Checked = True
    End Sub

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)

        Try
            ' The base always gets True. Only the focus call below honours the parameter.
            Call MyBase.SettingsLoad(True)

            With MainForm
                .ToolBar1.Visible = False 'no toolbar in this series of quick panels
                .HideMenuBar()  'no menu in this series of quick panels
            End With
            If FocusOnDefaultItem Then SetInitialFocus(rad1In1Out)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

    Private Sub DefineAllNeighbors()

        ' The four radios form a ring through btnNext. Only the two buttons fill the last two
        ' arguments, and each points at the other.
        Me.DefineNeighbors(Me.rad1In1Out, Me.btnNext, Me.rad1In2Out, Nothing, Nothing)
        Me.DefineNeighbors(Me.rad1In2Out, Me.rad1In1Out, Me.rad1In2OutTR, Nothing, Nothing)
        Me.DefineNeighbors(Me.rad1In2OutTR, Me.rad1In2Out, Me.rad2In2Out, Nothing, Nothing)

        Me.DefineNeighbors(Me.rad2In2Out, Me.rad1In2OutTR, Me.btnNext, Nothing, Nothing)
        Me.DefineNeighbors(Me.btnNext, Me.rad2In2Out, Me.rad1In1Out, Me.btnDiscardExit, Me.btnDiscardExit)
        Me.DefineNeighbors(Me.btnDiscardExit, Me.rad2In2Out, Me.rad1In1Out, Me.btnNext, Me.btnNext)

    End Sub

    Public Overrides Sub CleanUp()
        Try
            ' Base cleanup runs before the main form restores from full-screen mode.
            MyBase.CleanUp()
            MainForm.CleanUpAfterFullScreenPanel()
        Catch ex As Exception
            Me.SendErrorToUI(Me.lblTitle.Text & " - Error Closing Full Screen Panel", EventLogEntryType.Error, True)
        End Try
    End Sub

    Public Overrides Sub closePanel()
        MyBase.closePanel()
    End Sub

    Private Sub radAny_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad1In1Out.CheckedChanged, rad1In2Out.CheckedChanged, rad1In2OutTR.CheckedChanged, rad2In2Out.CheckedChanged
        ' Show proper image depending on what is selected
        ' Also alter the user setting, related to the DUT config
        Me.ShowImageForRadioButton()
    End Sub

    ''' <summary>
    ''' Runs on every CheckedChanged, including the one raised by the radio being unchecked. It
    ''' reads the current Checked states, not the sender, so repeated calls give the same result.
    ''' With no radio checked, nothing is shown or stored.
    ''' </summary>
    Private Sub ShowImageForRadioButton()
        If Me.rad1In1Out.Checked Then
            Me.pic1_1.Visible = True
            Me.pic1_2.Visible = False
            Me.pic1_2TR.Visible = False
            Me.pic2_2.Visible = False

            Me.lblParametersAffeted.Text = "Notes:" & vbCrLf
            Me.lblParametersAffeted.Text &= "Normalization for this configuration requires replacing the DUT with a through fiber."

            'Cst aliasing semantics , these are litterraly 1 and 0 I put it as cast to increase visibility
            UIManager.QuickSetupSettings.DutConfiguration = eDUTConfig.SingleInput_SingleOutput
            ' Single input, single output is the only choice that stores port mode 1. The three
            ' dual-output choices store 0.
            UIManager.QuickSetupSettings.PortMode = CType(1, ODACommon.ePortsEnabled)
        ElseIf Me.rad1In2Out.Checked Then
            Me.pic1_1.Visible = False
            Me.pic1_2.Visible = True
            Me.pic1_2TR.Visible = False
            Me.pic2_2.Visible = False

            Me.lblParametersAffeted.Text = "Notes:" & vbCrLf
            Me.lblParametersAffeted.Text &= "Normalization for this configuration requires replacing the DUT with a through fiber to Port 1, then to Port 2."

            'Cst aliasing semantics , these are litterraly 1 and 0 I put it as cast to increase visibility
            UIManager.QuickSetupSettings.DutConfiguration = eDUTConfig.SingleInput_DualOutput
            'NOTE right now we are in single input mode
            UIManager.QuickSetupSettings.PortMode = CType(0, ODACommon.ePortsEnabled)
        ElseIf Me.rad1In2OutTR.Checked Then
            Me.pic1_1.Visible = False
            Me.pic1_2.Visible = False
            Me.pic1_2TR.Visible = True
            Me.pic2_2.Visible = False

            Me.lblParametersAffeted.Text = "Notes:" & vbCrLf
            Me.lblParametersAffeted.Text &= "Normalization for this configuration requires replacing the DUT with a through " & _
                                            "fiber for Port 1 normalization, then attaching a calibrated reflector to the test " & _
                                            "port of the coupler or circulator for the Port 2 normalization."

            'Cst aliasing semantics , these are litterraly 1 and 0 I put it as cast to increase visibility
            UIManager.QuickSetupSettings.DutConfiguration = eDUTConfig.SingleInput_DualOutput_TransmissionReflection
            'NOTE right now we are in single input mode
            UIManager.QuickSetupSettings.PortMode = CType(0, ODACommon.ePortsEnabled)
        ElseIf Me.rad2In2Out.Checked Then
            Me.pic1_1.Visible = False
            Me.pic1_2.Visible = False
            Me.pic1_2TR.Visible = False
            Me.pic2_2.Visible = True

            Me.lblParametersAffeted.Text = "Notes:" & vbCrLf
            Me.lblParametersAffeted.Text &= "Normalization for this configuration requires replacing both DUTs with " & _
                                            "through fibers."

            'Cst aliasing semantics , these are litterraly 1 and 0 I put it as cast to increase visibility
            UIManager.QuickSetupSettings.DutConfiguration = eDUTConfig.DualInput_DualOutput
            'NOTE right now we are in single input mode
            UIManager.QuickSetupSettings.PortMode = CType(0, ODACommon.ePortsEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Settings were already written when a radio changed, and closing does not revert them.
    ''' </summary>
    Private Sub btnDiscardExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscardExit.Click
        Me.closePanel()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' No save is needed here because the radio handler has already stored the choice.
        UIManager.CurrentPanel = DisplayUI.PanelName.setupWizMeasType
    End Sub

#End Region

End Class
