Option Strict Off
Option Explicit On 
Imports Agilent.RALVITRA.Ag86038x.Engine


Partial Public Class ucCurveFit
    Inherits ODAPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub ucCurveFit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Runtime setup is skipped when the control is hosted in the designer.
            If DesignMode Then
                Return
            End If

            AddFrontPanelNavigation()

            Title = "Curve Fit"

            cmbAlgorithm.Items.Clear()
            ' This is late-bound under Option Strict Off. ShortName must match the key that
            ' ChangeAlgorithm passes to colCurveFitLibrary.Item.
            Dim curveFit
            ' A library failure is only logged, so the panel still loads with whatever names were
            ' added.
            Try
                For Each curveFit In InstServer.colCurveFitLibrary
                    cmbAlgorithm.Items.Add(curveFit.ShortName)
                Next
            Catch ex As Exception
                InstServer.LogStatus(ex.ToString, EventLogEntryType.Error)
            End Try
        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try

    End Sub

    ''' <summary>
    ''' set up navigation for the front panel
    ''' 
    ''' </summary>
    ''' <required>  navigation</required>
    ''' <remarks>
    '''Standard front panel navigation: 
    ''' up and down to each row top to bottom, back to the top; stay in the same column
    ''' left and right for the same row, right column to left column, stay in the same row
    ''' </remarks>
    Private Sub AddFrontPanelNavigation()
        'upleftrightdown


        DefineNeighbors(chkEnabled, btnClose, cmbAlgorithm, Nothing, Nothing)
        DefineNeighbors(cmbAlgorithm, chkEnabled, chkOrigTrace, Nothing, Nothing)
        DefineNeighbors(chkOrigTrace, cmbAlgorithm, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, chkOrigTrace, chkEnabled, Nothing, Nothing)
    End Sub

    Private Sub UpdateChkEnabled()
        If chkEnabled.Checked Then
            DisplayOptions(True)
            If chkOrigTrace.Checked Then
                ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.CurveFit
            Else
                ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.ActualCurveFit
            End If
        Else
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.Actual
            DisplayOptions(False)
        End If
        ApplyAlgorithm()
        ' Repaints only a 50x20 strip centred on the top edge of the graph. For example, a width
        ' of 400 gives x = 400/2 - 25 = 175.
        ODADisp.ActiveGraph.MyUIGraph.Invalidate(New System.Drawing.Rectangle(CInt(ODADisp.ActiveGraph.MyUIGraph.Width / 2 - 25), 0, 50, 20))
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub

    ''' <summary>
    ''' invoked when the user selects a different algorithm
    ''' </summary>
    Private Sub cmbAlgorithm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAlgorithm.SelectedIndexChanged
        ChangeAlgorithm()
    End Sub

    Private Sub ChangeAlgorithm()
        ' The Finally block restores the arrow cursor even when the lookup or the assignment
        ' fails.
        Me.FindForm.Cursor = Cursors.WaitCursor
        Try
            Console.WriteLine("index change: " & cmbAlgorithm.SelectedItem)
            Console.WriteLine("CurveFit type: " & InstServer.colCurveFitLibrary.Item(cmbAlgorithm.SelectedItem).GetType.ToString)
            Console.WriteLine("CurveFit interface: " & InstServer.colCurveFitLibrary.Item(cmbAlgorithm.SelectedItem).GetType.GetInterfaces(0).ToString)
            lblDesc.Text = InstServer.colCurveFitLibrary.Item(cmbAlgorithm.SelectedItem).description
            ' The short name is stored. LoadNewTraceSettings matches it against the combo items
            ' and colCurveFitLibrary keys.
            ODADisp.ActiveTrace.CurrentCurveFit = cmbAlgorithm.SelectedItem
            ApplyAlgorithm()
        Catch ex As Exception
            SendErrorToUI("Error Changing Curve Fit Algorithm: " & ex.Message, EventLogEntryType.Error, True)
        Finally
            Me.FindForm.Cursor = Cursors.Arrow
        End Try
    End Sub
    Private Sub ApplyAlgorithm()
        Try
            txtEquation.Text = ""
            ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
        Catch
            InstServer.LogStatus("Error applying curve fit algorithm", EventLogEntryType.Error)
        End Try
    End Sub

    Private Sub DisplayOptions(Optional ByVal Enabled As Boolean = True)
        If Enabled Then
            cmbAlgorithm.Enabled = True
            chkOrigTrace.Enabled = True
            ' This restores the full up/down chain through cmbAlgorithm and chkOrigTrace.
            DefineNeighbors(chkEnabled, btnClose, cmbAlgorithm, Nothing, Nothing)
            DefineNeighbors(btnClose, chkOrigTrace, chkEnabled, Nothing, Nothing)
            DefineNeighbors(txtEquation, chkOrigTrace, btnClose, btnClose, btnClose)
        Else
            ' While disabled, navigation skips the algorithm controls, and chkEnabled and btnClose
            ' lead to each other.
            cmbAlgorithm.Enabled = False
            chkOrigTrace.Enabled = False
            'tweek the tab order
            DefineNeighbors(chkEnabled, btnClose, btnClose, Nothing, Nothing)
            DefineNeighbors(btnClose, chkEnabled, chkEnabled, Nothing, Nothing)
            DefineNeighbors(txtEquation, chkEnabled, btnClose, btnClose, btnClose)
        End If
    End Sub

    
    Private Sub chkOrigTrace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOrigTrace.CheckedChanged
        UpdateChkOrigTrace()
    End Sub

    Private Sub UpdateChkOrigTrace()
        ' The original trace is hidden only while the fit is enabled; otherwise both curves are
        ' drawn.
        If (chkOrigTrace.Checked And chkEnabled.Checked) Then
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.CurveFit
        Else
            ODADisp.ActiveTrace.TraceMode = ODATrace.eTraceMode.ActualCurveFit
        End If
        ODADisp.ActiveGraph.RefreshGraph(ODADisp.ActiveTrace.TraceLetter, True, False)
    End Sub
    Private Sub chkEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        UpdateChkEnabled()
    End Sub

    ''' <summary>Modify the behavior on the Panel when the green 'selected' button on the vertical menu is pressed again.</summary>
    ''' <required>nothing</required>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            'For most applications, it is required that values from the 
            '  instrument server be used to update the components on the 
            '  front panel
            MyBase.SettingsLoad(True)

            LoadNewTraceSettings()

            ' chkEnabled is the first stop in the navigation chain.
            If FocusOnDefaultItem Then
                'put the cursor on the first item in the tabbing (ZOrder) sequence
                chkEnabled.Focus()
            Else
                'default behavior of leaving the Title in the TitleBar Label
            End If

        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, Me.lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    Private Sub LoadNewTraceSettings()
        ' No algorithm is stored yet, so the first library entry is used. With an empty list,
        ' SelectedIndex = 0 throws, and SettingsLoad logs it.
        If ODADisp.ActiveTrace.CurrentCurveFit = "" Then
            ' This raises SelectedIndexChanged, which runs ChangeAlgorithm before the next line.
            cmbAlgorithm.SelectedIndex = 0
            ODADisp.ActiveTrace.CurrentCurveFit = cmbAlgorithm.SelectedItem
        Else
            cmbAlgorithm.SelectedItem = ODADisp.ActiveTrace.CurrentCurveFit
        End If

        Dim savedMode As ODATrace.eTraceMode = ODADisp.ActiveTrace.TraceMode
        Select Case ODADisp.ActiveTrace.TraceMode
            Case ODATrace.eTraceMode.ActualCurveFit
                chkEnabled.Checked = True
                chkOrigTrace.Checked = False
            Case ODATrace.eTraceMode.CurveFit
                chkEnabled.Checked = True
                chkOrigTrace.Checked = True
            Case ODATrace.eTraceMode.Actual
                chkOrigTrace.Checked = False
                chkEnabled.Checked = False
            Case ODATrace.eTraceMode.ActualSmooth
                chkOrigTrace.Checked = False
                chkEnabled.Checked = False
            Case ODATrace.eTraceMode.Smooth
                chkOrigTrace.Checked = True
                chkEnabled.Checked = False
        End Select
        ' Setting Checked to its current value raises no CheckedChanged event, so this call
        ' applies the trace mode and control states explicitly. It also resets any TraceMode left
        ' by the chkOrigTrace handler during the Select above. Smooth and ActualSmooth leave
        ' chkEnabled unchecked, so the smoothing mode is restored after this call.
        UpdateChkEnabled()
        If savedMode = ODATrace.eTraceMode.ActualSmooth OrElse savedMode = ODATrace.eTraceMode.Smooth Then
            ODADisp.ActiveTrace.TraceMode = savedMode
            ApplyAlgorithm()
        End If
    End Sub


End Class
