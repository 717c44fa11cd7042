' A panel for autoscaling graph axes and for choosing how group-delay offset is applied.
' SettingsLoad copies the current offset mode and the autoscale-during-measurement flag into the
' radio buttons and checkbox. After that, each change to those controls writes straight back to
' the same measurement settings and display objects. The buttons autoscale the active trace's
' axes, the active graph, or graphs 0 through 3. Arrow-key neighbors are defined once at load.
Imports Agilent.RALVITRA.Ag86038x
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODASensitivity

Public Class ucAutoscale
#Region "Constructor and Form Load"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ucAutoscale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Title = "Autoscale"

        ' Designer hosting has no live instrument server, so the navigation setup is skipped
        ' there, while Title is still set so the designer shows it.
        If Me.DesignMode Then
            Exit Sub
        End If

        AddFrontPanelNavigation()

    End Sub

#End Region

#Region "Sub-classed Add-ins"

    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad(True)
            ' Setting a radio's Checked raises radGDOffset_CheckedChanged, which writes the same
            ' mode back, so the setting ends unchanged. A mode matching no case leaves the radios
            ' as they were.
            Select Case InstServer.MeasState.MeasurementObj.Settings.Sensitivity.GDOffsetMode
                Case eGDOffsetMode.CenterPoint
                    radCenter.Checked = True
                Case eGDOffsetMode.MinPoint
                    radMinimum.Checked = True
                Case eGDOffsetMode.MaxPoint
                    radMaximum.Checked = True
                Case eGDOffsetMode.NoOffset
                    radNone.Checked = True
            End Select
            ' The change handler runs only when the value differs, and it also notifies MainForm.
            If ODADisp.AutoscaleDuringMeasurement Then
                chkAfterNewData.Checked = True
            Else
                chkAfterNewData.Checked = False
            End If
            If FocusOnDefaultItem Then
                SetInitialFocus(btnTrace)
            End If
        Catch ex As Exception
            ' Failures are logged rather than thrown, so the controls may be left partly updated.
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try

    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Defines the navigation behavior using arrow keys
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        ' The second and third arguments form a ring from btnTrace through chkAfterNewData to
        ' btnClose and back to btnTrace. Only btnClose and btnDefaults get the last two arguments,
        ' each pointing at the other.
        DefineNeighbors(btnTrace, btnClose, btnGraph, Nothing, Nothing)
        DefineNeighbors(btnGraph, btnTrace, btnAll, Nothing, Nothing)
        DefineNeighbors(btnAll, btnGraph, radCenter, Nothing, Nothing)
        DefineNeighbors(radCenter, btnAll, radMinimum, Nothing, Nothing)
        DefineNeighbors(radMinimum, radCenter, radMaximum, Nothing, Nothing)
        DefineNeighbors(radMaximum, radMinimum, radNone, Nothing, Nothing)
        DefineNeighbors(radNone, radMaximum, chkAfterNewData, Nothing, Nothing)
        DefineNeighbors(chkAfterNewData, radNone, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, chkAfterNewData, btnTrace, btnDefaults, btnDefaults)
        DefineNeighbors(btnDefaults, chkAfterNewData, btnTrace, btnClose, btnClose)
    End Sub
#End Region

#Region "Control Events"
    Private Sub btnTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrace.Click

        ' Trace A's values are autoscaled on the left Y axis and any other trace's on the right.
        ' The X axis is autoscaled in both cases.
        If ODADisp.ActiveTrace.TraceLetter = InstrumentObjects.ODACommon.eTraceLetter.A Then
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.LeftYAxis)
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.XAxis)
        Else
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.RightYAxis)
            ODADisp.ActiveGraph.Autoscale(ODAGraph.eAxisType.XAxis)
        End If

    End Sub

    Private Sub btnGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGraph.Click
        ODADisp.ActiveGraph.Autoscale()
    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        Dim groupIndex As Integer
        ' Four graphs, indices 0 to 3, are each autoscaled in full.
        For groupIndex = 0 To 3
            ODADisp.Graph(groupIndex).Autoscale()
        Next
    End Sub

    ''' <summary>
    ''' The mode comes from whichever radio is checked, not from sender. The handler also fires for
    ''' the radio being unchecked, which just rewrites the same mode. If none is checked, the mode
    ''' is left unchanged.
    ''' </summary>
    Private Sub radGDOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radCenter.CheckedChanged, radMinimum.CheckedChanged, radMaximum.CheckedChanged, radNone.CheckedChanged
        Dim mySens As InstrumentObjects.ODASensitivity = InstServer.MeasState.MeasurementObj.Settings.Sensitivity
        If radCenter.Checked Then
            mySens.GDOffsetMode = eGDOffsetMode.CenterPoint
        ElseIf radMinimum.Checked Then
            mySens.GDOffsetMode = eGDOffsetMode.MinPoint
        ElseIf radMaximum.Checked Then
            mySens.GDOffsetMode = eGDOffsetMode.MaxPoint
        ElseIf radNone.Checked Then
            mySens.GDOffsetMode = eGDOffsetMode.NoOffset
        End If
        mySens = Nothing
    End Sub

    Private Sub chkAfterNewData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAfterNewData.CheckedChanged
        ODADisp.AutoscaleDuringMeasurement = chkAfterNewData.Checked
        ' Both the display flag and the main form are updated, so they stay in step.
        MainForm.ToggleAutoscaleDuringMeasurement(chkAfterNewData.Checked)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub


    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        ' The handlers push these defaults to the settings only if the controls were not already
        ' in this state.
        radCenter.Checked = True
        chkAfterNewData.Checked = True

    End Sub


#End Region

End Class
