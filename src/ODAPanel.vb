Option Explicit On 

''' <summary>
''' Base panel for settings screens. Every control added to it is hooked for focus tracking, so the
''' highlighter follows focus. Arrow navigation goes through the neighbor map built by
''' DefineNeighbors.
''' </summary>
Public Class ODAPanel

    ''' <summary>
    ''' Item type that ComboBoxSelectByValueMember expects in a combo box's DataSource.
    ''' </summary>
    Public Class ComboBoxPair
        Private m_DisplayMember As String
        Private m_ValueMember As Double

        Public Sub New()

        End Sub

        Public Sub New(ByVal DisplayMember As String, ByVal ValueMember As Double)
            m_DisplayMember = DisplayMember
            m_ValueMember = ValueMember
        End Sub

        Public Property DisplayMember() As String
            Get
                Return m_DisplayMember
            End Get
            Set(ByVal Value As String)
                m_DisplayMember = Value
            End Set
        End Property

        Public Property ValueMember() As Double
            Get
                Return m_ValueMember
            End Get
            Set(ByVal Value As Double)
                m_ValueMember = Value
            End Set
        End Property
    End Class

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Public Methods "
    ' Mono offers an access key to every control of the form, shown or not; a hidden panel
    ' takes none.
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        Return Me.Visible AndAlso MyBase.ProcessMnemonic(charCode)
    End Function

    Public Overridable Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        ' Overrides should call this so the panel fills its parent and becomes visible.
        Me.Dock = DockStyle.Fill
        Me.Visible = True
    End Sub

    Public Overridable Sub SettingsSave()

    End Sub

    Public Overridable Sub CleanUp()
        Me.ProcessTabKey(True)
        Me.Visible = False
        MainForm.ResizeGraphPanel()
    End Sub

    Public Property CurrentControl() As Control
        Get
            Return m_CurrentControl
        End Get
        Set(ByVal Value As Control)
            m_CurrentControl = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal Value As String)
            lblTitle.Text = Value
        End Set
    End Property
#End Region

    Private m_CurrentControl As Control

    Private Sub ODAPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Clean up "loose end"
        If Me.DesignMode Then Exit Sub
        lblTitle.TabStop = False

        Try
            'Invalidate causes the panel to reset its z-order, thus 
            'bringing it to the top, and preventing displayUI form from
            'obstructing it.  (If the z ordering was set within the IDE, then
            'it's default position is on top.)
            Me.Invalidate()
        Catch err As Exception
            InstServer.LogStatus("Error in ODAPanel_Load", 1)
        End Try

    End Sub

    'If the cntrl is a panel or groupbox, this function recursivly calls itself until
    'it reaches the leafs of the tree.
    Private Sub RegisterControlForNavigation(ByVal cntrl As Control)
        'Connect our Enter handler function to the canidate control.

        'When a control enters focus, we need to be sure that if it
        'is the control highlighted by the little black thing then
        'we need to remove it.
        Dim dAnyControl_Enter As EventHandler = AddressOf AnyControl_Enter

        'We need to track focus for any new control so that we can 
        'correctly target the highlighter
        Dim dAnyControl_GotFocus As EventHandler = AddressOf AnyControl_GotFocus

        'CheckChanged is equivalent to a select event for a radio button
        'Use it to be sure that there is always a highlighted item when a new
        'litst of items is loaded and one is cleared.
        Dim dAnyControl_CheckedChanged As EventHandler = AddressOf AnyControl_CheckedChanged

        ' Dispatch is by runtime type name, so a subclass with another name falls into Case Else
        ' and gets no handlers.
        Select Case cntrl.GetType.Name
            ' Containers are not registered themselves; only the leaf controls already inside them
            ' at this point are.
            Case "GroupBox", "Panel"
                'Recurse into the group or panel to assure that items inside get registered
                For Each c As Control In cntrl.Controls
                    RegisterControlForNavigation(c)
                Next
            Case "RadioButton"
                'Set the BackColor to Transparent, so that when a RadioButton is inside
                'a Panel or GroupBox, the background color of those objects doesn't override
                'the hightlighting of the RadioButton.
                Dim r As RadioButton = DirectCast(cntrl, RadioButton)
                r.BackColor = Color.FromKnownColor(KnownColor.Transparent)
                AddHandler r.CheckedChanged, dAnyControl_CheckedChanged
                ' Enter is routed to the GotFocus handler too, so entering the button also moves
                ' the highlighter.
                AddHandler r.Enter, dAnyControl_GotFocus
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "CheckBox"
                Dim r As CheckBox = DirectCast(cntrl, CheckBox)
                r.BackColor = Color.FromKnownColor(KnownColor.Transparent)
                AddHandler r.CheckedChanged, dAnyControl_CheckedChanged
                AddHandler r.Enter, dAnyControl_GotFocus
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "Button"
                Dim r As Button = DirectCast(cntrl, Button)
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "LinkLabel"
                Dim l As LinkLabel = DirectCast(cntrl, LinkLabel)
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "ComboBox"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "TextBox"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "TrackBar"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "AxCWNumEdit"
                Dim r As AxCWUIControlsLib.AxCWNumEdit = DirectCast(cntrl, AxCWUIControlsLib.AxCWNumEdit)
                ' Tag is the coarse-mode step multiplier read by RPGTurn.
                r.Tag = 10
                AddHandler r.GotFocus, dAnyControl_GotFocus
                AddHandler r.Error, AddressOf AnyCWNumEdit_Error
            Case "DirListBox"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "DriveListBox"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "FileListBox"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case "ListView"
                AddHandler cntrl.GotFocus, dAnyControl_GotFocus
            Case Else
        End Select
    End Sub

    Public Enum NavDirection
        Up
        Down
        Left
        Right
    End Enum

    ''' <summary>
    ''' A direction left as Nothing means the key does nothing from that control.
    ''' </summary>
    Protected Structure ControlMap
        Dim Up As Control
        Dim Down As Control
        Dim Left As Control
        Dim Right As Control
    End Structure

    ''' <summary>
    ''' Keyed by control Name, so two controls with the same Name share one entry. Stays Nothing
    ''' until DefineNeighbors is first called.
    ''' </summary>
    Protected ControlNavigator As Collection

    'This routine is called by RPG routines, Softkeys, and the Changed/Selectedindexchanged
    'routines of list boxes and combo boxes.
    Public Sub Navigate(ByVal Direction As NavDirection)
        Try

            'Determine the active control
            Dim ActiveCntrl As Control = Me.ActiveControl
            'Determine the link from the ControlNavigator to use (make up empty ControlMap if needed)
            Dim Map As ControlMap = CType(ControlNavigator(ActiveCntrl.Name), ControlMap)

            'Navigate in the correct direction:
            'if it is a RadioButton, set autocheck to False (disable automatically checking the control when moving to it)

            Dim NewControl As Control

            If Direction = NavDirection.Up Then
                NewControl = Map.Up
            ElseIf Direction = NavDirection.Down Then
                NewControl = Map.Down
            ElseIf Direction = NavDirection.Left Then
                NewControl = Map.Left
            ElseIf Direction = NavDirection.Right Then
                NewControl = Map.Right
            End If

            If Not NewControl Is Nothing Then

                ' An unchecked radio button is focused with AutoCheck off so that moving onto it
                ' does not select it; AutoCheck is restored right after.
                If TypeName(NewControl) = "RadioButton" Then
                    Dim rb As RadioButton = CType(NewControl, RadioButton)
                    If rb.Checked Then
                        NewControl.Focus()
                        Exit Sub
                    Else
                        rb.AutoCheck = False
                        NewControl.Focus()
                        rb.AutoCheck = True
                    End If
                Else
                    NewControl.Focus()
                End If
            End If
        Catch err As Exception

            InstServer.LogStatus("ODAPanel: Navigating to control failed", EventLogEntryType.Error)
            Try

            Catch
            End Try
        End Try
    End Sub

    Public Overridable Function ReverseSign() As Boolean
        Dim ct As String = ActiveControl.GetType.Name

        If ct = "AxCWNumEdit" Then
            Dim cw As AxCWUIControlsLib.AxCWNumEdit
            cw = CType(ActiveControl, AxCWUIControlsLib.AxCWNumEdit)
            ' Enter plus Flush makes the control commit any typed text before Value is read and
            ' negated, e.g. 3.5 becomes -3.5.
            SendKeys.Send("{ENTER}")
            SendKeys.Flush()
            cw.Value = -CDbl(cw.Value)
            cw.Focus()
        ElseIf ct = "TextBox" Then

        End If

    End Function
    '********************************************************************************************************
    '* RPGTURN
    '* This function handles commands issued by the Rotary Pulse Generator.  It is only called when:
    '*      1) The Rotary pulse generator is turned  and
    '*      2) the RPG is set to Edit mode (not Navigate mode).
    '* The return value of this function should be true if the RPG turn "Navigated" the Panel.  It should
    '* return false if it wasn't used or if it doesn't navigate.
    '********************************************************************************************************
    Public Function RPGTurn(ByVal Clockwise As Boolean) As Boolean
        Try

            Dim ct As String = ActiveControl.GetType.Name
            If ct = "AxCWNumEdit" Then
                Dim nEdit As AxCWUIControlsLib.AxCWNumEdit
                Dim TagKeyMultiplier As Double
                Dim incNum As Integer
                nEdit = CType(ActiveControl, AxCWUIControlsLib.AxCWNumEdit)
                ' Coarse step = Tag x IncDecValue; fine step = IncDecValue. Example: Tag 10,
                ' IncDecValue 0.1 gives +/-1.0 per detent in coarse mode and +/-0.1 in fine mode.
                If ODADisp.RPGCoarseMode Then
                    Try
                        incNum = CInt(CDbl(nEdit.Tag))
                    Catch errCode As Exception
                        'Default to +/-1
                        incNum = 1
                    End Try

                Else
                    incNum = 1
                End If
                TagKeyMultiplier = incNum * CDbl(nEdit.IncDecValue)
                If Clockwise Then
                    nEdit.Value = CDbl(nEdit.Value) + TagKeyMultiplier
                Else
                    nEdit.Value = CDbl(nEdit.Value) - TagKeyMultiplier
                End If
                Return True
            ElseIf ct = "ComboBox" Then

                ' Combo boxes and track bars get the knob as arrow keystrokes, so the control's
                ' own key handling moves the selection.
                If Clockwise Then
                    SendKeys.Send("{down}")
                Else
                    SendKeys.Send("{up}")
                End If
                Return True
            ElseIf ct = "TrackBar" Then
                If Clockwise Then
                    SendKeys.Send("{right}")
                Else
                    SendKeys.Send("{left}")
                End If
                Return True
            End If
        Catch err As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "RPG Error", err.ToString, True, False)
        End Try
        ' Reached for any other control type, or after a caught error.
        Return False
    End Function

    Private Sub AnyControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim x As Control = CType(sender, Control)
    End Sub
    Private Sub AnyControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim x As Control = CType(sender, Control)
        ' A ComboBox's Tag is reset to an empty string every time it takes focus, so nothing
        ' stored there survives a focus change.
        If TypeName(x) = "ComboBox" Then
            x.Tag = ""
        End If
        ' Padding 5 gives 2 pixels left and top and 3 right and bottom.
        lblHighlight.TargetControl(x, 5, 5)
    End Sub
    Private Sub AnyControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim x As Control = CType(sender, Control)
    End Sub

    Private Sub AnyCWNumEdit_Error(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ErrorEvent)
        Dim x As AxCWUIControlsLib.AxCWNumEdit = CType(sender, AxCWUIControlsLib.AxCWNumEdit)
        SendErrorToUI(x.Name & " - The value entered was not a valid number", EventLogEntryType.Warning, True)
        ' Suppresses the control's own error display; the message goes to the log instead.
        e.cancelDisplay = True
    End Sub


    Private Sub ODAPanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        'When any control is added to the panel, we need to hook it up with our navigation routines.
        If e.GetType.ToString = "Label" Then Exit Sub
        ' Labels, including lblTitle and lblHighlight, fall through to Case Else in
        ' RegisterControlForNavigation and get no handlers. Only direct children raise this event;
        ' controls added later inside a group box are not registered.
        Me.RegisterControlForNavigation(e.Control)

    End Sub

    Public Overridable Sub closePanel()
        UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
    End Sub

    '*************************************************************************************
    '* SendMsgToUI
    '* Allows specific ODA control objects to send error messages (and local error messages) 
    '* to the UI.  It includes settings which allow it to be known when debugging if the control
    '* object is unloaded.
    '*************************************************************************************
    Protected Sub SendErrorToUI(ByVal Description As String, ByVal ErrorType As EventLogEntryType, Optional ByVal Verbose As Boolean = True)
        ' Nothing is logged in design mode, and logging failures are swallowed. With Verbose the
        ' panel title is prefixed, e.g. "Setup: message".
        Try
            If Me.DesignMode Then
            Else
                If Verbose Then
                    InstServer.LogStatus(Me.Title & ": " & Description, ErrorType)
                Else
                    InstServer.LogStatus(Description, ErrorType)
                End If

            End If
        Catch
        End Try

    End Sub


    '*****************************************************************************************
    '* ComboBoxSelectByValueMember
    '* Selects in combo box, the item whose value member equals ItemValue.  
    '*****************************************************************************************
    Protected Sub ComboBoxSelectByValueMember(ByVal ItemValue As Integer, ByVal Combo As ComboBox)

        ' DataSource is late-bound here and must expose Count and Item holding ComboBoxPair
        ' objects.
        If Combo.DataSource Is Nothing Then Throw New System.ApplicationException("Cannot select an item from a combobox by ValueMember unless it uses an arraylist of ComboBoxPairs as it's datasource.")

        For i As Integer = 0 To Combo.DataSource.Count - 1
            Dim p As ComboBoxPair
            Try
                p = CType(Combo.DataSource.Item(i), ComboBoxPair)
            Catch
                Throw New System.ApplicationException("Cannot select an item from a combobox by ValueMember unless it uses an arraylist of ComboBoxPairs as it's datasource.")
            End Try
            ' Exact comparison: ValueMember 2.0 matches ItemValue 2, but 2.5 never matches any
            ' Integer.
            If p.ValueMember = ItemValue Then
                Combo.SelectedIndex = i
                Exit Sub
            End If
        Next
        Try
            ' With no match the first item is chosen; an empty list throws here and is logged.
            Combo.SelectedIndex = 0
        Catch err As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Could not set the initial value for combobox (" & Combo.Name & ")", err.ToString, True, True)
        End Try
    End Sub

    Public Overridable Sub FileExpandDirectory()
    End Sub
    Public Overridable Sub FileSelectItem(Optional ByVal Commit As Boolean = False)
    End Sub

    ''' <summary>
    ''' Range checking is off while limits and increment change, and is left on when the method
    ''' returns.
    ''' </summary>
    Protected Sub SetLimitsNumEdit(ByRef CWNumEdit As AxCWUIControlsLib.AxCWNumEdit, ByVal Min As Double, ByVal Max As Double, ByVal Increment As Double)
        With CWNumEdit
            .RangeChecking = False
            .SetMinMax(Min, Max)
            .IncDecValue = Increment
            .RangeChecking = True
        End With

    End Sub

    Public Shared Function GetDestinationPanelFromLinkLabel(ByVal Link As LinkLabel) As DisplayUI.PanelName
        Try
            ' Any failure, such as no links or LinkData of another type, returns the enum's zero
            ' value.
            Return CType(Link.Links(0).LinkData, DisplayUI.PanelName)
        Catch ex As Exception
        End Try

    End Function

    Public Overridable Sub SetInitialFocus(ByVal focusControl As Control)
        ' Radio buttons get initial focus with AutoCheck off so that focusing does not check them.
        If TypeName(focusControl) = "RadioButton" Then
            Dim rb As RadioButton = CType(focusControl, RadioButton)
            rb.AutoCheck = False
            rb.Focus()
            rb.AutoCheck = True
        ElseIf TypeName(focusControl) = "AxCWNumEdit" Then
            focusControl.Focus()
        Else
            focusControl.Focus()
        End If
    End Sub

    '******************************************************************************************
    '* DefineNeighbors allows the definition of the tab sequence for arrow up, down, left,
    '* and right type key pressed by an RPG, softkey, or Front panel.  The neighbors sometimes
    '* do not correspond to the upper/lower/right/left neighbors in order to make a panel
    '* easier to navigate.
    '*
    '* Neighbors can only be defined if all neighbors are defined on the same call.  Any neighbors
    '* that aren't specified are made nothing.
    '*
    '* Note that only the lower level objects are tabbed to.  In other words, check boxes are
    '* registered but not group boxes.
    '******************************************************************************************
    Protected Sub DefineNeighbors(ByVal ThisControl As Control, Optional ByVal UpNeighbor As Control = Nothing, Optional ByVal DownNeighbor As Control = Nothing, Optional ByVal LeftNeighbor As Control = Nothing, Optional ByVal RightNeighbor As Control = Nothing)
        ' Created on the first call; Navigate fails until at least one DefineNeighbors call has
        ' run.
        If ControlNavigator Is Nothing Then
            ControlNavigator = New Collection
        End If

        ' ControlMap is a Structure, so the collection holds a copy; changing neighbors means
        ' calling DefineNeighbors again.
        Dim n As New ControlMap
        n.Up = UpNeighbor
        n.Down = DownNeighbor
        n.Left = LeftNeighbor
        n.Right = RightNeighbor

        Try
            ' Remove throws when the name is absent; it is swallowed so that a repeated call
            ' replaces the entry and the last call wins.
            ControlNavigator.Remove(ThisControl.Name)
        Catch
        End Try
        ControlNavigator.Add(n, ThisControl.Name)

    End Sub


End Class
