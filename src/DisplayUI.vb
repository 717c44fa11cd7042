' Coordinates the instrument's local user interface: the open settings panel, the layout of four
' graph controls, the selected one of their eight traces, and the routing of front-panel keys. The
' CurrentPanel setter asks PermissionToOpenPanel, then runs LoadPanel to commit the old panel,
' resize the areas and load the new panel's settings, and only then stores the new name.
' AnnounceButtonPress filters out remote mode and global keys, then dispatches by panel type to
' the no-panel, side-panel or full-panel handler. The EventHandler_ methods turn server progress
' and data events into log entries, progress bars, graph updates and running DGD means, all
' sharing the global ODADisp.
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.UserInterface
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports System.Math
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer
Imports System.Reflection.Assembly
Imports System.IO.File

Namespace Global.Agilent.RALVITRA.Ag86038x.UserInterface

    ''' <summary>
    ''' Holds the UI coordination state and works through the MainForm controls, InstServer and the
    ''' global ODADisp display object. Graph control k in m_GraphUI shows traces 2k (trace A) and
    ''' 2k+1 (trace B), so trace numbers run 0 to 7. ChangeSelectedTrace, ToggleLayout and the trace
    ''' navigation methods all rely on that pairing. Several methods reach CurrentPanel,
    ''' FrontPanelListenMode and LaserState through UIManager rather than Me, so those effects land
    ''' on whatever instance UIManager refers to.
    ''' </summary>
    Public Class DisplayUI

#Region " DisplayUI Private Variables"
        ''' <summary>
        ''' Built in EventHandler_InitializationProgress from the LimitMin and LimitMax of the valid
        ''' X axis start/stop range once initialization completes or aborts. It stays Nothing until
        ''' that event arrives and is rebuilt on each later completion.
        ''' </summary>
        Public QuickSetupSettings As QuickSetupSettings
        ''' <summary>
        ''' Four slots, indices 0 to 3, filled in the constructor from the four graph controls on
        ''' MainForm. The index is trace \ 2, so trace 5 lives on m_GraphUI(2) as trace B.
        ''' </summary>
        Private m_GraphUI(3) As ucODAGraph

        ''' <summary>
        ''' Every value except noPanel and setupWizard has a panel control in
        ''' GetPanelHandleFromPanelName. GetPanelType sorts the values into full-screen and side
        ''' panels, which decides both the layout LoadPanel applies and the key handler
        ''' AnnounceButtonPress uses.
        ''' </summary>
        Enum PanelName
            noPanel
            setupWizard
            setupCDPMD
            setupLength
            setupPort
            setupMeasRange
            setupNormRange
            setupSensRes
            setupLaser
            setupTrigger
            dispXScale
            dispYScale
            dispAutoScale
            dispMarkerSetup
            dispMarkerSearch
            dispMarkerFunction
            dispDefineTrace
            dispSmooth
            dispCurveFit
            utilPowerPhaseMonitor
            utilNormViewer
            utilStatusLog
            utilWavemeter
            utilConfig
            setupWizDUTConfig
            setupWizMeasType
            setupWizQuality
            fileRecall
            fileSave
            fileExport
        End Enum

        ''' <summary>
        ''' GetPanelType itself returns only the three Local values; Remote comes solely from
        ''' m_RemoteMode inside GUIState.
        ''' </summary>
        Enum eGUIState
            Local_NoPanel
            Local_SidePanel
            Local_FullPanel
            Remote
        End Enum

        ''' <summary>
        ''' WindowsDialog_TabEnter is set around modal dialogs by FrontPanelBeginTabSpaceMode and
        ''' makes AnnounceRemote refuse. AlphaEntry is chosen by FrontPanelEndTabSpaceMode when a
        ''' TextBox has focus. AnnounceButtonToTextBox drops back to Navigation before passing
        ''' full-panel action keys on.
        ''' </summary>
        Enum eFrontPanelListenMode
            Navigation
            AlphaEntry
            WindowsDialog_TabEnter
        End Enum

        ''' <summary>
        ''' Size given to PnlRightSide whenever LoadPanel opens a side or full panel. The width is
        ''' subtracted from pnlGraph, so the graphs shrink by 200 pixels; closing uses 0 by 0
        ''' instead.
        ''' </summary>
        Private PANEL_WIDTH As Integer = 200
        Private PANEL_HEIGHT As Integer = 480
        ''' <summary>
        ''' Set only by AnnounceRemote and cleared by AnnounceLocal. GUIState checks it before
        ''' looking at the panel, so remote mode masks whatever panel name is stored.
        ''' </summary>
        Private m_RemoteMode As Boolean = False
        Private m_FrontPanelModePrevious As eFrontPanelListenMode
        Private m_CurrentTrace As Integer
#End Region

#Region "DisplayUI Private and Friend Properties/Variables"
        ''' <summary>
        ''' Read by AnnounceRemote and FrontPanelEndTabSpaceMode through the property. It starts as
        ''' Navigation until a text box or dialog changes it.
        ''' </summary>
        Private m_FrontPanelListenMode As eFrontPanelListenMode = eFrontPanelListenMode.Navigation
        ''' <summary>
        ''' Starts as setupMeasRange rather than noPanel, so the setter does not short-circuit the
        ''' first CurrentPanel = noPanel and runs LoadPanel's close path. The CleanUp step there is
        ''' skipped because m_CurrentPanelHandle is still Nothing.
        ''' </summary>
        Private m_CurrentPanel As PanelName = PanelName.setupMeasRange
        ''' <summary>
        ''' Target of the CleanUp, SettingsLoad, Navigate, RPGTurn and closePanel calls. LoadPanel
        ''' sets it for side and full panels and clears it for noPanel. RedirectFrontPanelInput can
        ''' point it at another panel without changing m_CurrentPanel.
        ''' </summary>
        Private m_CurrentPanelHandle As ODAPanel
        ''' <summary>
        ''' Layout to restore when the panel area closes, because opening a side panel forces the
        ''' Single layout. LoadPanel stores it for full panels, FPNoPanelHandleKeyPress and
        ''' StartLength store it before side panels open, and ReloadUIState stores it after a recall
        ''' or preset.
        ''' </summary>
        Private LayoutPriorToSidePanel As ODACommon.eLayoutMode = ODADisp.GraphLayout
        Private _LastStartWL As Double = Double.NaN
        Private _LastStopWL As Double = Double.NaN
        Private _LastStepSize As Double = Double.NaN

#End Region

#Region " DisplayUI Constructor"
        ''' <summary>
        ''' Needs MainForm's graph controls and ODADisp to exist at construction. ODADisp is indexed
        ''' first by graph (0 to 3) and then by trace (0 and 1), so the nested loop asks all eight
        ''' traces to load their default analysis parameters.
        ''' </summary>
        Public Sub New()
            m_GraphUI(0) = MainForm.UcODAGraph1
            m_GraphUI(1) = MainForm.UcODAGraph2
            m_GraphUI(2) = MainForm.UcODAGraph3
            m_GraphUI(3) = MainForm.UcODAGraph4

            Dim iGraph As Integer
            For iGraph = 0 To 3
                Dim iTrace As Integer
                For iTrace = 0 To 1
                    ODADisp(iGraph)(iTrace).GetDefaultAnalysisParameters()
                Next iTrace
            Next iGraph
        End Sub

#End Region
        Public LastMeasResults As Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODAMeasResults

#Region "DisplayUI Private Variables"
        ''' <summary>
        ''' Running DGD statistics for the measurement in progress, one set per port.
        ''' EventHandler_NewDataUpdate adds each valid point and recomputes the mean, and
        ''' ResetInfoArea zeroes all six fields. MeanDGD1 and MeanDGD2 return the means while the
        ''' engine is not idle. Example: valid points 0.2 and 0.4 give sum 0.6, count 2 and mean
        ''' 0.3.
        ''' </summary>
        Private m_DGDMeanValue1 As Double
        Private m_DGDMeanValue2 As Double
        Private m_DGDPointCount1 As Integer
        Private m_DGDPointCount2 As Integer
        Private m_DGDValueSum1 As Double
        Private m_DGDValueSum2 As Double

        ''' <summary>
        ''' True from startup until StatePreset runs. While it is set, an initialization InProgress
        ''' event is ignored, and a Complete or Aborted event rewrites the preset file and recalls
        ''' the last saved state.
        ''' </summary>
        Private m_InitialApplicationStartup As Boolean = True
        ''' <summary>
        ''' Set when preset is requested during a measurement. EventHandler_TriggerProgress clears
        ''' it and calls StatePreset when the Aborted status arrives, so the preset waits for the
        ''' abort to finish.
        ''' </summary>
        Private bStartPresetWhenAbortCompletes As Boolean
        ''' <summary>
        ''' Set to ".log" when a link label leads away from the status log panel; exposed through
        ''' FileTypeSuffixWhenExportPanelOpens.
        ''' </summary>
        Private m_FileTypeSuffixWhenExportPanelOpens As String

#End Region

#Region "Mode: Local/Remote"
        ''' <summary>
        ''' The mode indicates whether the GUI should respond to user input from the User Interface or if it should wait and update according to remote commands sent to the instrument.
        ''' </summary>
        ''' 
        Public ReadOnly Property RemoteMode() As Boolean
            Get
                Return m_RemoteMode
            End Get
        End Property

        ''' <summary>
        ''' Remote mode takes precedence over any stored panel; otherwise the state follows
        ''' GetPanelType of the current panel. The closing Throw is reached only if GetPanelType
        ''' returned Remote, which none of its cases do.
        ''' </summary>
        Public ReadOnly Property GUIState() As eGUIState
            Get
                If m_RemoteMode Then
                    Return eGUIState.Remote
                End If

                Select Case GetPanelType(m_CurrentPanel)
                    Case eGUIState.Local_FullPanel
                        Return eGUIState.Local_FullPanel
                    Case eGUIState.Local_SidePanel
                        Return eGUIState.Local_SidePanel
                    Case eGUIState.Local_NoPanel
                        Return eGUIState.Local_NoPanel
                End Select

                Throw New ApplicationException("GUIState: Current Panel returned an invalid result")


            End Get
        End Property

        ''' <summary>
        ''' Throws while a modal dialog holds the front panel (listen mode WindowsDialog_TabEnter).
        ''' When the UI is already remote, the call does nothing. The panel is closed while GUIState
        ''' is still local, so LoadPanel commits it, restores the layout and, for a full panel,
        ''' re-shows the toolbar. Only then is the flag set and MainForm switched to remote display
        ''' with the computer name. Any failure is rethrown as an ApplicationException that carries
        ''' the original message.
        ''' </summary>
        Public Sub AnnounceRemote(ByVal ComputerName As String)

            If FrontPanelListenMode = eFrontPanelListenMode.WindowsDialog_TabEnter Then
                Throw New ApplicationException("Unable to enter remote mode.  Close the modal dialog on the ODA's local user interface before attempting to control remotely.")
            End If

            Try
                If Not m_RemoteMode Then
                    UIManager.CurrentPanel = PanelName.noPanel
                    m_RemoteMode = True
                    MainForm.ModeRemote(ComputerName)
                End If
            Catch e As Exception
                Throw New ApplicationException("An unhandled error occured entering remote mode: " & e.Message)
            End Try

        End Sub
        ''' <summary>
        ''' Clears the flag first, then notifies RCServer and switches MainForm to local display;
        ''' this runs even when the UI is already local. No panel is reopened, so the UI returns in
        ''' the no-panel state that AnnounceRemote left. Failures are rethrown as an
        ''' ApplicationException with the original message.
        ''' </summary>
        Public Sub AnnounceLocal()
            Try
                m_RemoteMode = False
                RCServer.AnnounceLocal()
                MainForm.ModeLocal()

            Catch e As Exception
                Throw New ApplicationException("An unhandled error occured entering local mode: " & e.Message)
            End Try
        End Sub
#End Region

#Region "Front Panel Key Entry State"
        Public Property FrontPanelListenMode() As eFrontPanelListenMode
            Get
                Return m_FrontPanelListenMode
            End Get
            Set(ByVal Value As eFrontPanelListenMode)
                m_FrontPanelListenMode = Value
            End Set
        End Property

        ''' <summary>
        ''' Saves the current mode and switches to WindowsDialog_TabEnter, the mode in which
        ''' AnnounceRemote refuses remote control. OpenExternalHelpDoc calls this before its MsgBox
        ''' and calls FrontPanelEndTabSpaceMode in a Finally.
        ''' </summary>
        Friend Sub FrontPanelBeginTabSpaceMode()
            m_FrontPanelModePrevious = UIManager.FrontPanelListenMode
            UIManager.FrontPanelListenMode = eFrontPanelListenMode.WindowsDialog_TabEnter
        End Sub

        ''' <summary>
        ''' Picks the mode from the control that has focus on the current panel rather than
        ''' restoring the saved one: a focused TextBox gives AlphaEntry, anything else gives
        ''' Navigation. With no panel open, GetPanelHandleFromPanelName throws; with no active
        ''' control, the property access fails. Both land in the Catch, which also picks Navigation.
        ''' </summary>
        Friend Sub FrontPanelEndTabSpaceMode()
            Try
                'If a text box has the focus, change to alpha entry, otherwise return to navigation
                If CType(UIManager.GetPanelHandleFromPanelName(UIManager.CurrentPanel), ContainerControl).ActiveControl.GetType.Name = "TextBox" Then
                    UIManager.FrontPanelListenMode = eFrontPanelListenMode.AlphaEntry
                Else
                    UIManager.FrontPanelListenMode = eFrontPanelListenMode.Navigation
                End If

            Catch e As Exception
                UIManager.FrontPanelListenMode = eFrontPanelListenMode.Navigation
            End Try
        End Sub
#End Region

#Region "Graph Control"
        ''' <summary>
        ''' Applies the same drag mode to all four graphs, hidden ones included, so a later layout
        ''' change shows graphs that are already in that mode.
        ''' </summary>
        Public Sub SetGraphDragMode(ByVal DragMode As ucODAGraph.enumDragMode)
            Dim iGraph As Integer
            For iGraph = 0 To 3
                m_GraphUI(iGraph).DragMode = DragMode
            Next iGraph
        End Sub
#End Region

#Region " Current Panel"
        ''' <summary>
        ''' m_CurrentPanel is set only after LoadPanel returns. LoadPanel therefore still sees the
        ''' previous panel in it, and if LoadPanel throws, the new value is not stored and the
        ''' error is logged as a warning.
        ''' </summary>
        Public Property CurrentPanel() As PanelName
            Get
                Return m_CurrentPanel
            End Get
            Set(ByVal Value As PanelName)
                Try

                    ' NoPanel is called by several methods when they attempt to open the current panel.  We want to return without doing anything
                    If Value = PanelName.noPanel And m_CurrentPanel = PanelName.noPanel Then Return

                    ' When permission is refused, the setter returns silently: LoadPanel does not
                    ' run, nothing is logged, and the previous panel stays current.
                    If PermissionToOpenPanel(Value) Then
                        LoadPanel(Value)    ' if panel is opened then save value to current panel
                        m_CurrentPanel = Value
                        Try
                            ' Status bar locks are refreshed after each successful change. A
                            ' failure there is logged as an error but does not undo the panel
                            ' change.
                            MainForm.ucStatusRow1.StatusBarUpdateLocks()
                        Catch ex As Exception
                            InstServer.LogStatus(EventLogEntryType.Error, "Error locking/unlocking status bar items", ex.ToString, False, True)
                        End Try
                    End If
                Catch e As Exception
                    ' Catches everything, including the ApplicationException LoadPanel throws
                    ' after a failed settings load, and logs it as a warning. Callers of the
                    ' setter never see the exception.
                    InstServer.LogStatus(EventLogEntryType.Warning, "Couldn't Load Panel: " & e.Message, e.ToString, True, False)
                End Try
            End Set
        End Property
#End Region

#Region "DisplayUI - Mean PolDGD"
        ''' <summary>
        ''' While the engine is not idle, returns the running mean accumulated by
        ''' EventHandler_NewDataUpdate. When idle, it recomputes the mean from the stored port 1 PMD
        ''' raw data through CalculateMeanDGD, which yields NaN when there are no valid points.
        ''' </summary>
        Public ReadOnly Property MeanDGD1() As Double
            Get
                If InstServer.EngineState <> ODACommon.enumEngineState.Idle Then
                    Return m_DGDMeanValue1
                Else
                    Return CalculateMeanDGD(ODACommon.eODAPort.Port1)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same rule as MeanDGD1, using m_DGDMeanValue2 and the port 2 raw data.
        ''' </summary>
        Public ReadOnly Property MeanDGD2() As Double
            Get
                If InstServer.EngineState <> ODACommon.enumEngineState.Idle Then
                    Return m_DGDMeanValue2
                Else
                    Return CalculateMeanDGD(ODACommon.eODAPort.Port2)
                End If
            End Get
        End Property
#End Region

#Region "DisplayUI - private functions for subs below"

        ''' <summary>
        ''' Changes only where panel input goes. m_CurrentPanel is untouched, so GUIState and
        ''' panel-type routing stay as they were. Navigate, RPGTurn, SettingsLoad and the next
        ''' CleanUp in LoadPanel then act on pnl.
        ''' </summary>
        Public Sub RedirectFrontPanelInput(ByVal pnl As ODAPanel)
            m_CurrentPanelHandle = pnl
        End Sub

        ''' <summary>
        ''' While the engine is idle, every panel is allowed. While it is busy, only
        ''' utilPowerPhaseMonitor and noPanel are allowed; the utilStatusLog case gives the same
        ''' answer as Case Else. Example: during a measurement the X scale key asks for dispXScale,
        ''' gets False, and the CurrentPanel setter leaves the display unchanged.
        ''' </summary>
        Private Function PermissionToOpenPanel(ByVal pnlToOpen As PanelName) As Boolean

            ' if no graphs are in local control then allow console monitor to be opened
            '   This is an exception because console monitor is the indication of stop/start of engine state
            '   If user happens to shut down engine while in console monitor it would lock the user interface
            '   until a remote command is recieved
            Select Case pnlToOpen
                Case PanelName.utilStatusLog
                    If InstServer.EngineState = ODACommon.enumEngineState.Idle Then
                        Return True
                    Else
                        Return False
                    End If
                Case PanelName.utilPowerPhaseMonitor
                    ' The monitor may open in any engine state. EventHandler_TriggerProgress
                    ' closes it again when a Monitor acquisition reports Aborted.
                    Return True

                Case PanelName.noPanel
                    'noPanel is name given to when all graphs are shared by largest possible area
                    Return True

                Case Else
                    If InstServer.EngineState = ODACommon.enumEngineState.Idle Then
                        Return True
                    Else
                        Return False
                    End If

            End Select
        End Function

        '=================================================================

        ''' <summary>
        ''' Modifies hot keys which display instructions for front panel
        ''' buttons which must be pressed with the mouse.  If the keys are enabled
        ''' (Visible = True) then they use access keys to announce the function
        ''' of associated FPKeys.  If the keys are disabled (Visible = False) then
        ''' the access keys are filtered so as not to confuse users by the function captions.
        ''' </summary>
        ''' <param name="Visible"></param>
        ''' <remarks></remarks>
        ''' 
        Private Sub FullScreenAccessKeys(ByVal Visible As Boolean)
            ' With Visible True each caption gets a leading ampersand, which WinForms draws as an
            ' underlined access-key letter; with False the same captions carry no access key.
            ' LoadPanel turns them off on every change and back on only for full-screen panels.
            Dim strUnderline As String = ""
            If Visible = True Then
                strUnderline = "&"
            End If
            MainForm.UcDUTConfig1.btnNext.Text = strUnderline & "Next >"
            MainForm.UcWizMeasType1.btnNext.Text = strUnderline & "Next >"
            ' In WinForms text a doubled ampersand shows as one literal ampersand, so only the
            ' ampersand placed before "Normalize" marks an access key.
            MainForm.UcWizQuality1.btnNorm.Text = "Save && " & strUnderline & "Normalize"
            MainForm.UcNormalizationViewer1.btnNorm.Text = strUnderline & "Normalize"
            MainForm.UcFileSave1.btnSave.Text = strUnderline & "Save"

        End Sub

        ''' <summary>
        ''' Order matters here. The previous panel is committed through CleanUp, the layout is
        ''' switched for the new panel type, the area is resized, and settings are loaded last. A
        ''' failure while loading settings hides the panel, closes the panel area and then
        ''' throws.
        ''' </summary>
        Private Sub LoadPanel(ByVal pnlToOpen As PanelName) ' Handles while opening panel and making sure graphs resize

            ' Quick Setup: initialize only when not coming back from the measurement type page
            If pnlToOpen = PanelName.setupWizDUTConfig Then
                ' m_CurrentPanel still holds the previous panel at this point. QuickSetupInit is
                ' therefore skipped when arriving from setupWizMeasType and runs for every other
                ' route into setupWizDUTConfig.
                If m_CurrentPanel <> PanelName.setupWizMeasType Then MainForm.QuickSetupInit()
            End If

            'Attempt to commit and close last panel
            If m_CurrentPanel <> PanelName.noPanel Then

                Try
                    ' Nothing is committed when the previous state was noPanel or no handle is
                    ' set. A CleanUp failure is only logged, so the new panel still opens.
                    If Not m_CurrentPanelHandle Is Nothing Then m_CurrentPanelHandle.CleanUp()
                Catch e1 As Exception
                    InstServer.LogStatus(EventLogEntryType.Error, "Failed to commit last parameter change", e1.Message, True, False)
                End Try
            End If


            ' Side and full panels use the fixed panel size. The noPanel case replaces it with 0
            ' by 0, so the later subtraction leaves the graphs their full width.
            Dim newSize As New System.Drawing.Size(PANEL_WIDTH, PANEL_HEIGHT)
            ' Dock is reset to Right on every call; only the full-panel case below changes it to
            ' Fill, so that panel covers the graph area.
            MainForm.PnlRightSide.Dock = DockStyle.Right
            MainForm.StatusRowToBack()
            ' True only when a full-screen panel is being closed to no panel. The end of this
            ' method then re-shows the toolbar, title bar and graph panel.
            Dim bRestoreGraphs As Boolean = False

            '===================================================
            '== Save Layout and set the new layout state
            '===================================================

            FullScreenAccessKeys(False)
            ' Access keys were cleared just above and come back only in the full-panel case, so
            ' side panels and the closed state show no underlined captions.
            Select Case GetPanelType(pnlToOpen)
                Case eGUIState.Local_FullPanel
                    FullScreenAccessKeys(True)
                    ' Full panels save the layout here, before anything changes it. For side
                    ' panels, FPNoPanelHandleKeyPress and StartLength store it before setting
                    ' CurrentPanel, ahead of the Single layout forced below.
                    LayoutPriorToSidePanel = ODADisp.GraphLayout
                    m_CurrentPanelHandle = GetPanelHandleFromPanelName(pnlToOpen)
                    MainForm.PnlRightSide.Dock = DockStyle.Fill
                Case eGUIState.Local_SidePanel
                    m_CurrentPanelHandle = GetPanelHandleFromPanelName(pnlToOpen)
                    ' A side panel leaves room for one graph, so the layout becomes Single and
                    ' only the graph holding the current trace stays visible. ToggleLayout also
                    ' writes Single into ODADisp.GraphLayout.
                    ToggleLayout(ODACommon.eLayoutMode.Single)

                Case eGUIState.Local_NoPanel
                    ' Compares against the panel being closed, before m_CurrentPanel is
                    ' overwritten two lines below.
                    If GetPanelType(m_CurrentPanel) = eGUIState.Local_FullPanel Then bRestoreGraphs = True
                    Try
                        m_CurrentPanelHandle = Nothing
                        MainForm.HideAllODAPanels()
                        ' Stored early so the later steps see the closed state; the CurrentPanel
                        ' setter stores noPanel again after LoadPanel returns.
                        m_CurrentPanel = PanelName.noPanel

                        newSize = New System.Drawing.Size(0, 0)
                        ' Gives the right panel's current width back to the graphs before that
                        ' panel shrinks to zero. Example: pnlGraph 600 wide and PnlRightSide 200
                        ' wide give 800 here. The later step subtracts the new right width of 0,
                        ' leaving 800.
                        MainForm.pnlGraph.Size = New System.Drawing.Size(MainForm.pnlGraph.Size.Width + MainForm.PnlRightSide.Size.Width, MainForm.pnlGraph.Size.Height)
                        MainForm.pnlGraph.Focus()
                    Catch ex As Exception
                        Throw New ApplicationException("Failed to resize graticules", ex)
                    End Try

                Case Else
                    Throw New ApplicationException("GetPanelType Error: Cannot have a Remote panel type")
            End Select

            'Size the panel area and give the rest of the width to the graphs

            Try
                MainForm.PnlRightSide.Size = newSize
                ' Opening a panel subtracts its width from whatever width pnlGraph now has.
                ' Example: pnlGraph 800 wide with PnlRightSide set to 200 becomes 600. Closing
                ' adds the 200 back, so an open and close pair keeps the total width.
                MainForm.pnlGraph.Size = New System.Drawing.Size(MainForm.pnlGraph.Size.Width - MainForm.PnlRightSide.Size.Width, MainForm.pnlGraph.Size.Height)
                MainForm.PnlRightSide.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Catch ex As Exception
                Throw New ApplicationException("Failed to resize panel area", ex)
            End Try

            '===================================================
            'Actually Display the Panel
            '===================================================

            If pnlToOpen <> PanelName.noPanel Then
                ' On failure the panel is hidden and logged, the panel area is closed again, and
                ' the error is rethrown.
                Try
                    'Load all settings in info area
                    m_CurrentPanelHandle.SettingsLoad(True)
                Catch ex As Exception
                    ' WARNING FLOW OF THIS PART IS A BIT UNUSUAL
                    ' The error trap takes over from here on....
                    Try
                        ' Each recovery step has its own empty Catch, so one failure cannot stop
                        ' the next. m_CurrentPanel is set to noPanel before the recursive
                        ' LoadPanel(noPanel), so that call skips CleanUp on the panel whose
                        ' settings just failed. It only hides the panel area and restores the
                        ' layout.
                        InstServer.LogStatus("Error Loading Panel Settings: " & vbNewLine & ex.ToString, EventLogEntryType.Warning)
                        m_CurrentPanel = PanelName.noPanel
                        m_CurrentPanelHandle.Visible = False
                    Catch
                    End Try
                    Try
                        LoadPanel(PanelName.noPanel)
                    Catch
                    End Try
                    Try
                        ' Runs even if the recursive close threw, so the graphs match pnlGraph's
                        ' current size.
                        ResizeGraphs()
                    Catch
                    End Try
                    ' Wraps the settings error together with the panel name. The CurrentPanel
                    ' setter logs it and does not store the name, so m_CurrentPanel stays noPanel.
                    Throw New ApplicationException("Failed to load settings for panel (" & pnlToOpen.ToString & ")", ex)


                End Try
            Else
                'Up to this point we've ignored the normal set layout because we had to
                'change it so that we could display the panel, but we need to restore it
                'to the layout that was in use before the panel was opened.
                Try
                    ' Closing returns ODADisp.GraphLayout to the value saved before the panel
                    ' opened. ToggleLayout also sets graph visibility for that layout and resizes
                    ' the graphs.
                    ToggleLayout(LayoutPriorToSidePanel)
                Catch ex As Exception
                    Throw New ApplicationException("Failed to restore graph layout to the state it was in prior to opening the side panel", ex)
                End Try
            End If

            Try
                ' Runs after every open and close, so the graph controls are laid out again inside
                ' pnlGraph's new size.
                ResizeGraphs()
            Catch ex As Exception
                Throw New ApplicationException("Failed to repaint graphs after panel (" & pnlToOpen.ToString & ") was opened", ex)
            End Try

            'If a full screen panel was closed, restore the toolbar, title bar and graph area
            Try
                If bRestoreGraphs Then
                    bRestoreGraphs = False
                    With MainForm
                        ' Me.GUIState is Remote only when m_RemoteMode is already set. In that
                        ' case the toolbar stays hidden, while the title bar and graph panel are
                        ' still restored.
                        If Me.GUIState <> eGUIState.Remote Then .ToolBar1.Visible = True
                        .ShowTitleBar()
                        .ResizeGraphPanel()
                    End With
                End If
            Catch ex As Exception
                Throw New ApplicationException("Failed to adjust GUI layout after closing a full screen panel", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Names not listed, such as setupCDPMD, fall into Case Else and are treated as side
        ''' panels. setupWizard is a side panel here but has no control in
        ''' GetPanelHandleFromPanelName. Opening it therefore throws inside LoadPanel, and the
        ''' setter logs a warning.
        ''' </summary>
        Public Function GetPanelType(ByVal ODAPanelName As PanelName) As eGUIState
            Select Case ODAPanelName
                Case PanelName.noPanel
                    Return eGUIState.Local_NoPanel
                Case PanelName.utilPowerPhaseMonitor, PanelName.utilNormViewer, PanelName.utilStatusLog, PanelName.setupWizDUTConfig, PanelName.setupWizMeasType, PanelName.setupWizQuality, PanelName.fileRecall, PanelName.fileSave, PanelName.fileExport
                    Return eGUIState.Local_FullPanel
                Case PanelName.setupWizard, PanelName.setupLength, PanelName.setupPort, PanelName.setupMeasRange, PanelName.setupNormRange, PanelName.setupSensRes, PanelName.setupLaser, PanelName.setupTrigger, PanelName.dispXScale, PanelName.dispYScale, PanelName.dispAutoScale, PanelName.dispMarkerSetup, PanelName.dispMarkerSearch, PanelName.dispMarkerFunction, PanelName.dispDefineTrace, PanelName.dispSmooth, PanelName.dispCurveFit, PanelName.utilWavemeter, PanelName.utilConfig
                    Return eGUIState.Local_SidePanel
                Case Else
                    Return eGUIState.Local_SidePanel
            End Select
        End Function

        ''' <summary>
        ''' Each panel name maps to one fixed control on MainForm. noPanel throws its own message,
        ''' and any other name without a case, such as setupWizard, throws from Case Else.
        ''' FrontPanelEndTabSpaceMode's Catch handles the noPanel exception by choosing Navigation.
        ''' </summary>
        Public Function GetPanelHandleFromPanelName(ByVal ODAPanelName As PanelName) As ODAPanel
            Select Case ODAPanelName
                Case PanelName.dispAutoScale
                    Return MainForm.UcAutoscale1
                Case PanelName.dispCurveFit
                    Return MainForm.UcCurveFit1
                Case PanelName.dispDefineTrace
                    Return MainForm.UcDefineTrace1
                Case PanelName.dispMarkerFunction
                    Return MainForm.UcMarkerFunction1
                Case PanelName.dispMarkerSearch
                    Return MainForm.UcMarkerSearch1
                Case PanelName.dispMarkerSetup
                    Return MainForm.UcMarkerSetup1
                Case PanelName.dispSmooth
                    Return MainForm.UcSmooth1
                Case PanelName.dispXScale
                    Return MainForm.UcXScale1
                Case PanelName.dispYScale
                    Return MainForm.UcYScale1
                Case PanelName.fileExport
                    Return MainForm.UcFileExport1
                Case PanelName.fileRecall
                    Return MainForm.UcFileOpen1
                Case PanelName.fileSave
                    Return MainForm.UcFileSave1
                Case PanelName.noPanel
                    Throw New ApplicationException("PanelName: noPanel does not have a corresponding ODAPanel instance.")
                Case PanelName.setupCDPMD
                    Return MainForm.UcCDPMD1
                Case PanelName.setupLaser
                    Return MainForm.UcTLSPower1
                Case PanelName.setupLength
                    Return MainForm.UcLength1
                Case PanelName.setupMeasRange
                    Return MainForm.UcWavelength1
                Case PanelName.setupNormRange
                    Return MainForm.UcNormalize1
                Case PanelName.setupPort
                    Return MainForm.UcPorts1
                Case PanelName.setupSensRes
                    Return MainForm.UcSensRes1
                Case PanelName.setupTrigger
                    Return MainForm.UcTrigger1
                Case PanelName.setupWizDUTConfig
                    Return MainForm.UcDUTConfig1
                Case PanelName.setupWizMeasType
                    Return MainForm.UcWizMeasType1
                Case PanelName.setupWizQuality
                    Return MainForm.UcWizQuality1
                Case PanelName.utilNormViewer
                    Return MainForm.UcNormalizationViewer1
                Case PanelName.utilPowerPhaseMonitor
                    Return MainForm.UcPortMonitor1
                Case PanelName.utilStatusLog
                    Return MainForm.UcStatusLog1
                Case PanelName.utilWavemeter
                    Return MainForm.UcWavelengthMeter1
                Case PanelName.utilConfig
                    Return MainForm.UcConfig1
                Case Else
                    Throw New ApplicationException("PanelName: " & ODAPanelName.ToString & " does not have a corresponding ODAPanel instance.")
            End Select
        End Function

        ''' <summary>
        ''' Maps a front-panel key to a panel. SETUP_WIZARD opens the first wizard page,
        ''' setupWizDUTConfig, and ACTION_NORMALIZE opens the normalization viewer. Unmapped keys
        ''' are written to the front panel log file and thrown as System.Exception.
        ''' FPNoPanelHandleKeyPress and FPSidePanelHandleKeyPress swallow that exception, so such
        ''' keys do nothing there.
        ''' </summary>
        Private Function ConvertFPCodeToPanel(ByVal FrontPanelButtonCode As KeyCodes.FPKEY) As PanelName
            Select Case FrontPanelButtonCode
                Case KeyCodes.FPKEY.FILE_RECALL
                    Return PanelName.fileRecall
                Case KeyCodes.FPKEY.FILE_SAVE
                    Return PanelName.fileSave
                Case KeyCodes.FPKEY.FILE_EXPORT
                    Return PanelName.fileExport
                Case KeyCodes.FPKEY.SETUP_WIZARD
                    Return PanelName.setupWizDUTConfig
                Case KeyCodes.FPKEY.SETUP_CDPMD
                    Return PanelName.setupCDPMD
                Case KeyCodes.FPKEY.SETUP_LENGTH
                    Return PanelName.setupLength
                Case KeyCodes.FPKEY.SETUP_PORT
                    Return PanelName.setupPort
                Case KeyCodes.FPKEY.SETUP_MEASRANGE
                    Return PanelName.setupMeasRange
                Case KeyCodes.FPKEY.SETUP_NORMRANGE
                    Return PanelName.setupNormRange
                Case KeyCodes.FPKEY.SETUP_SENSRES
                    Return PanelName.setupSensRes
                Case KeyCodes.FPKEY.SETUP_LASER
                    Return PanelName.setupLaser
                Case KeyCodes.FPKEY.SETUP_TRIGGER
                    Return PanelName.setupTrigger
                Case KeyCodes.FPKEY.ACTION_NORMALIZE
                    Return PanelName.utilNormViewer
                Case KeyCodes.FPKEY.DISP_X
                    Return PanelName.dispXScale
                Case KeyCodes.FPKEY.DISP_Y
                    Return PanelName.dispYScale
                Case KeyCodes.FPKEY.DISP_AUTOSCALE
                    Return PanelName.dispAutoScale
                Case KeyCodes.FPKEY.DISP_MARKERSETUP
                    Return PanelName.dispMarkerSetup
                Case KeyCodes.FPKEY.DISP_MARKERSEARCH
                    Return PanelName.dispMarkerSearch
                Case KeyCodes.FPKEY.DISP_MARKERFUNCTION
                    Return PanelName.dispMarkerFunction
                Case KeyCodes.FPKEY.DISP_DEFINETRACE
                    Return PanelName.dispDefineTrace
                Case KeyCodes.FPKEY.DISP_SMOOTH
                    Return PanelName.dispSmooth
                Case KeyCodes.FPKEY.DISP_CURVEFIT
                    Return PanelName.dispCurveFit
                Case KeyCodes.FPKEY.SYS_STATUSLOG
                    Return PanelName.utilStatusLog
                Case KeyCodes.FPKEY.SYS_WAVEMETER
                    Return PanelName.utilWavemeter
                Case KeyCodes.FPKEY.SYS_CONFIG
                    Return PanelName.utilConfig
                Case Else
                    Logging.LogToFile("Front Panel Button Code: " & FrontPanelButtonCode.ToString & vbNewLine & "does not have an associated panel. ", Logging.LogFile.FrontPanel)
                    Throw New System.Exception("Front Panel Button Code: " & FrontPanelButtonCode.ToString & vbNewLine & "does not have an associated panel. ")
            End Select
        End Function

        '=================================================================


#End Region

#Region " toggles input panels,  (currentPanel as string)"
        ''' <summary>
        ''' With no panel open, the change-view key cycles Single, Half, Large and back to Single.
        ''' With any panel open it closes the panel instead, and LoadPanel restores the layout saved
        ''' before the panel opened.
        ''' </summary>
        Public Sub ToggleLayout()
            If CurrentPanel = PanelName.noPanel Then
                Select Case ODADisp.GraphLayout
                    Case ODACommon.eLayoutMode.Single : ToggleLayout(ODACommon.eLayoutMode.Half)
                    Case ODACommon.eLayoutMode.Half : ToggleLayout(ODACommon.eLayoutMode.Large)
                    Case ODACommon.eLayoutMode.Large : ToggleLayout(ODACommon.eLayoutMode.Single)
                End Select
            Else
                UIManager.CurrentPanel = PanelName.noPanel
            End If
        End Sub

        ''' <summary>
        ''' ODADisp.GraphLayout is written first because ResizeGraphs reads it. In Single only graph
        ''' CurrentTrace \ 2 is shown; for example, trace 5 shows graph 2. In Half, traces 0 to 3
        ''' show graphs 0 and 1, and traces 4 to 7 show graphs 2 and 3. Large shows all four.
        ''' </summary>
        Public Sub ToggleLayout(ByVal mode As ODACommon.eLayoutMode)
            Dim i As Int16

            ODADisp.GraphLayout = mode

            Select Case mode

                Case ODACommon.eLayoutMode.Single
                    'Set all to off
                    For i = 0 To 3
                        m_GraphUI(i).Visible = False
                    Next
                    'Set the graph of the current trace to on
                    m_GraphUI(ODADisp.CurrentTrace \ 2).Visible = True

                Case ODACommon.eLayoutMode.Half

                    'First decide to show 1st half of graphs or 2nd half of graphs
                    If ODADisp.CurrentTrace < 4 Then
                        m_GraphUI(0).Visible = True
                        m_GraphUI(1).Visible = True
                        m_GraphUI(2).Visible = False
                        m_GraphUI(3).Visible = False
                    Else
                        m_GraphUI(0).Visible = False
                        m_GraphUI(1).Visible = False
                        m_GraphUI(2).Visible = True
                        m_GraphUI(3).Visible = True
                    End If


                Case ODACommon.eLayoutMode.Large
                    For i = 0 To 3
                        m_GraphUI(i).Visible = True
                    Next

            End Select
            ResizeGraphs()
        End Sub
#End Region

        ''' <summary>
        ''' Sizes are derived from pnlGraph, so LoadPanel resizes pnlGraph before calling this.
        ''' Single stacks all four graphs at full size at the origin and relies on visibility. Half
        ''' with pnlGraph 600 by 400 gives graph 0 600 by 200 at (0,0) and graph 1 600 by 202 at
        ''' (0,199). Graph 2 matches graph 0, and graph 3 is 599 by 202 at (0,199); the one-pixel
        ''' overlaps line up adjacent borders.
        ''' </summary>
        Friend Sub ResizeGraphs()

            Dim i As Integer

            Select Case ODADisp.GraphLayout
                Case ODACommon.eLayoutMode.Single
                    For i = 0 To 3
                        m_GraphUI(i).Size = New System.Drawing.Size(MainForm.pnlGraph.Size.Width, MainForm.pnlGraph.Size.Height)
                        m_GraphUI(i).Location = New System.Drawing.Point(0, 0)
                    Next

                Case ODACommon.eLayoutMode.Half
                    m_GraphUI(0).Size = New System.Drawing.Size(MainForm.pnlGraph.Size.Width, (MainForm.pnlGraph.Size.Height \ 2))
                    m_GraphUI(1).Size = New System.Drawing.Size(m_GraphUI(0).Size.Width, m_GraphUI(0).Size.Height + 2)
                    m_GraphUI(2).Size = m_GraphUI(0).Size
                    m_GraphUI(3).Size = New System.Drawing.Size(m_GraphUI(0).Size.Width - 1, m_GraphUI(0).Size.Height + 2)

                    m_GraphUI(0).Location = New System.Drawing.Point(0, 0)
                    m_GraphUI(2).Location = New System.Drawing.Point(0, 0)
                    m_GraphUI(1).Location = New System.Drawing.Point(0, m_GraphUI(0).Size.Height - 1)
                    m_GraphUI(3).Location = New System.Drawing.Point(0, m_GraphUI(0).Size.Height - 1)

                Case ODACommon.eLayoutMode.Large
                    m_GraphUI(0).Location = New System.Drawing.Point(0, 0)
                    ' Large with pnlGraph 700 by 400 gives graph 0 352 by 200 at (0,0) and graph 1
                    ' 352 by 202 at (0,199). Graph 2 is 351 by 200 at (350,0), and graph 3 is 351
                    ' by 202 at (350,199). Graphs 0 and 1 form the left column and graphs 2 and 3
                    ' the right, matching the row order that nextTrace walks.
                    m_GraphUI(0).Size = New System.Drawing.Size((MainForm.pnlGraph.Size.Width \ 2) + 2, (MainForm.pnlGraph.Size.Height \ 2))    'Default: 350, 200
                    m_GraphUI(1).Size = m_GraphUI(0).Size
                    m_GraphUI(1).Size = New System.Drawing.Size(m_GraphUI(0).Size.Width, m_GraphUI(0).Size.Height + 2)
                    m_GraphUI(2).Size = New System.Drawing.Size(((m_GraphUI(0).Size.Width) - 1), (m_GraphUI(0).Size.Height))
                    m_GraphUI(3).Size = New System.Drawing.Size(((m_GraphUI(0).Size.Width) - 1), (m_GraphUI(0).Size.Height + 2)) ' 2 extra pixels so the borders overlap

                    m_GraphUI(1).Location = New System.Drawing.Point(0, m_GraphUI(0).Size.Height - 1)
                    m_GraphUI(2).Location = New System.Drawing.Point(m_GraphUI(0).Size.Width - 2, 0)
                    m_GraphUI(3).Location = New System.Drawing.Point(m_GraphUI(0).Size.Width - 2, m_GraphUI(0).Size.Height - 1)
            End Select
        End Sub

        ''' <summary>
        ''' Copies the X start and stop of the current measurement results into all four display
        ''' graphs; the local reference is released at the end.
        ''' </summary>
        Public Sub LoadGraphData()

            ' copy x axis range from local result object to ODAGraphs
            Dim i As Integer
            Dim ms As MeasurementState
            ms = InstServer.MeasState

            For i = 0 To 3
                ODADisp(i).XStart = ms.MeasurementObj.Results.XStart
                ODADisp(i).XStop = ms.MeasurementObj.Results.XStop
            Next
            ms = Nothing
        End Sub

        Public Sub PrepareForSweep(Optional ByVal DispersionMode As ODACommon.eDispersionMode = ODACommon.eDispersionMode.Swept)

        End Sub

        ''' <summary>starts sweep</summary>
        ''' <remarks></remarks>
        Public Sub StartSweep()
            ' Only an idle engine starts a measurement; in other states the key is ignored and
            ' nothing is logged. The panel is closed first, so its CleanUp runs before the Measure
            ' acquisition is triggered.
            Select Case InstServer.EngineState
                Case ODACommon.enumEngineState.Idle
                    CurrentPanel = PanelName.noPanel
                    PrepareForSweep()
                    InstServer.Trigger(ODACommon.enumAcquisitionMode.Measure)
            End Select
        End Sub

        ''' <summary>
        ''' Triggers the ModBias acquisition only when idle. EventHandler_TriggerProgress names it
        ''' Optical Modulator Optimization and skips its In Progress log entry.
        ''' </summary>
        Public Sub StartModBias()
            ' gracefully ignore button if instrument is busy
            If InstServer.EngineState = ODACommon.enumEngineState.Idle Then
                InstServer.Trigger(ODACommon.enumAcquisitionMode.ModBias)
            End If
        End Sub

        Public Sub StartLength()
            ' gracefully ignore button if instrument is busy
            If InstServer.EngineState <> ODACommon.enumEngineState.Idle Then Exit Sub

            ' When the length panel is not already open, any open panel is closed first, which
            ' restores the earlier layout. That layout is stored, and then setupLength opens as a
            ' side panel, so closing it later restores the stored layout.
            If UIManager.CurrentPanel <> PanelName.setupLength Then
                UIManager.CurrentPanel = PanelName.noPanel
                LayoutPriorToSidePanel = ODADisp.GraphLayout
                UIManager.CurrentPanel = PanelName.setupLength
            End If

            ' Index 1 of the length-mode combo box is selected and the start button is focused
            ' before triggering. These steps run even when the panel was already open.
            MainForm.UcLength1.CmbLengthMode.SelectedIndex = 1
            MainForm.UcLength1.BtnBeginLength.Focus()

            InstServer.Trigger(ODACommon.enumAcquisitionMode.Length)
        End Sub
        ''' <summary>
        ''' Only a Measuring engine is aborted; PreparingInstrument and SettlingLaser are not
        ''' aborted by this key.
        ''' </summary>
        Public Sub HaltSweep()
            ' gracefully ignore button if instrument is idle
            If InstServer.EngineState <> ODACommon.enumEngineState.Measuring Then Exit Sub
            InstServer.Abort()
        End Sub

        ''' <summary>
        ''' Zeroes the running DGD count, sum and mean for both ports, then redraws the info area.
        ''' It is called at the start of each non-monitor test, after a state reload and after
        ''' initialization, so the running means start fresh each time.
        ''' </summary>
        Private Function ResetInfoArea()

            ' reset dgd and update infoarea
            m_DGDPointCount1 = 0
            m_DGDValueSum1 = 0.0
            m_DGDMeanValue1 = 0.0
            m_DGDPointCount2 = 0
            m_DGDValueSum2 = 0.0
            m_DGDMeanValue2 = 0.0

            MainForm.InfoAreaUpdate()
        End Function

#Region "Calculate Mean DGD"

        ''' <summary>
        ''' Averages the stored PMD raw data of one port; any port value other than Port1 reads port
        ''' 2. NaN points are skipped: {0.5, NaN, 1.5} gives sum 2, count 2 and mean 1.0. A Nothing
        ''' or empty array returns NaN. An all-NaN array computes 0 / 0, which in Double arithmetic
        ''' is also NaN. Any exception, such as a missing results object, is logged and returns NaN.
        ''' </summary>
        Public Function CalculateMeanDGD(ByVal Port As ODACommon.eODAPort) As Double
            Dim i As Integer
            Dim PointCount As Integer
            Dim Sum As Double
            Dim value As Double
            Dim dgd() As Double

            Try
                If Port = ODACommon.eODAPort.Port1 Then
                    dgd = InstServer.MeasState.MeasurementObj.Results.Port1.PMD.RawData
                Else
                    dgd = InstServer.MeasState.MeasurementObj.Results.Port2.PMD.RawData
                End If

                'handles case when no data acquired.  If results are undefined,
                'scripts will call calculator with an empty array
                '(Length returns 0) or a 1 element array containing NaN

                If dgd Is Nothing Then
                    CalculateMeanDGD = Double.NaN
                    Exit Function
                End If

                If dgd.Length = 0 Then
                    CalculateMeanDGD = Double.NaN
                    Exit Function
                End If

                For i = 0 To UBound(dgd)
                    value = dgd(i)
                    ' skip points without valid data (NaN)
                    If Not Double.IsNaN(value) Then
                        Sum += value
                        PointCount += 1
                    End If
                Next i

                CalculateMeanDGD = Sum / PointCount

            Catch e As Exception
                InstServer.LogStatus("Unknown Error calculating Mean DGD value", EventLogEntryType.Error)
                Return Double.NaN
            End Try


        End Function
#End Region

#Region "FrontPanelPressKeys"

        ''' <summary>
        ''' Turns front-panel keys into keystrokes for whatever window has focus, using SendKeys.
        ''' Left and up send Shift+Tab, right and down send Tab, and the remaining listed codes send
        ''' a space, which presses the focused button in a standard dialog. Other codes are ignored,
        ''' and every exception is swallowed.
        ''' </summary>
        Public Sub AnnounceButtonToMessageBox(ByVal keycode As Long)
            Try

                Select Case keycode

                    Case &H32& 'FRONT PANEL -- LEFT KEY Is pressed
                        System.Windows.Forms.SendKeys.Send("+{TAB}")
                    Case &H34& 'FRONT PANEL -- RIGHT KEY Is pressed
                        System.Windows.Forms.SendKeys.Send("{TAB}")
                    Case &H3A& 'FRONT PANEL -- DOWN KEY IS PRESSED
                        System.Windows.Forms.SendKeys.Send("{TAB}")
                    Case &H33& 'FRONT PANEL -- UP KEY Is pressed
                        System.Windows.Forms.SendKeys.Send("+{TAB}")
                    Case &H3B& 'FRONT PANEL --CENTER KEY PRESSED 
                        System.Windows.Forms.SendKeys.Send(" ")
                    Case &H4A&
                        System.Windows.Forms.SendKeys.Send(" ")
                    Case &H5D& 'FRONT PANEL --ENTER KEY PRESSED
                        System.Windows.Forms.SendKeys.Send(" ")

                End Select

            Catch e As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Alpha-entry key handling. Digits, sign, decimal point, Enter, Backspace and left/right
        ''' go to MainForm.AlphaPad. Up and down move to the neighbouring control through the
        ''' panel's Navigate. When a full panel is open, the four codes listed first switch back to
        ''' Navigation and go to the full-screen handler. The digit codes are not in numeric order,
        ''' so the mapping must be read case by case. Errors are logged, not rethrown.
        ''' </summary>
        Public Sub AnnounceButtonToTextBox(ByVal keycode As Long)
            Try
                Select Case keycode

                    Case &H36&, &H46&, &H4A&, &H56& 'keys handled by full screen panels
                        If GetPanelType(CurrentPanel) = eGUIState.Local_FullPanel Then
                            UIManager.FrontPanelListenMode = eFrontPanelListenMode.Navigation
                            FPFullScreenPanelHandleKeyPress(CType(keycode, KeyCodes.FPKEY))
                        End If

                    Case &H32& 'FRONT PANEL -- LEFT KEY Is pressed
                        MainForm.AlphaPad.alpha("{LEFT}")

                    Case &H34& 'FRONT PANEL -- RIGHT KEY IS PRESSED
                        MainForm.AlphaPad.alpha("{RIGHT}")

                    Case &H3B& 'FRONT PANEL --CENTER KEY PRESSED 
                        MainForm.AlphaPad.alpha(" ")

                    Case &H3A& 'FRONT PANEL -- DOWN KEY Is pressed
                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Down)

                    Case &H33& 'FRONT PANEL -- UP KEY Is pressed
                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Up)

                    Case &H62& 'NUMBER 6 KEY
                        MainForm.AlphaPad.alpha(6)

                    Case &H63& 'NUMBER 7 KEY
                        MainForm.AlphaPad.alpha(7)

                    Case &H5C& 'NUMBER 8 KEY
                        MainForm.AlphaPad.alpha(8)

                    Case &H5A& 'NUMBER 3 KEY
                        MainForm.AlphaPad.alpha(3)

                    Case &H5B& 'NUMBER 4 KEY
                        MainForm.AlphaPad.alpha(4)

                    Case &H54& 'NUMBER 5 KEY
                        MainForm.AlphaPad.alpha(5)

                    Case &H52& 'NUMBER 0 KEY
                        MainForm.AlphaPad.alpha(0)

                    Case &H53& 'NUMBER 1 KEY
                        MainForm.AlphaPad.alpha(1)

                    Case &H4C& 'NUMBER 2 KEY
                        MainForm.AlphaPad.alpha(2)

                    Case &H6A& 'PLUS/MINUS KEY
                        MainForm.AlphaPad.alpha(-1)

                    Case &H6B& 'DECIMAL KEY
                        MainForm.AlphaPad.alpha(".")

                    Case &H5D& 'ENTER KEY
                        MainForm.AlphaPad.alpha("{ENTER}")

                    Case &H4D& 'BACKSPACE KEY
                        MainForm.AlphaPad.alpha("{BACKSPACE}")

                End Select
            Catch e As Exception
                InstServer.LogStatus("Alpha Key Pad Error: " & e.Message, EventLogEntryType.Error)
            End Try

        End Sub
        ''' <summary>
        ''' Handles keys when no panel is open. Action keys act directly, arrows move the selected
        ''' trace, the change-view key cycles layouts, and next-trace steps through the visible
        ''' traces. Every other key is a request to open its panel: the layout is saved first so
        ''' closing can restore it. A key with no panel makes ConvertFPCodeToPanel throw, and the
        ''' empty Catch swallows that.
        ''' </summary>
        Private Sub FPNoPanelHandleKeyPress(ByVal FPButton As KeyCodes.FPKEY) ' Handles FPButton is pressed

            Select Case FPButton
                Case KeyCodes.FPKEY.SYS_PRESET
                    StatePreset()
                Case KeyCodes.FPKEY.SYS_LASEROFF
                    LaserState(ODACommon.enumOnOff.Off, False)
                Case KeyCodes.FPKEY.ACTION_MEASURE
                    StartSweep()
                Case KeyCodes.FPKEY.ACTION_CANCEL
                    HaltSweep()
                Case KeyCodes.FPKEY.ACTION_LENGTH
                    StartLength()

                Case KeyCodes.FPKEY.NAV_CHANGEVIEW
                    'Change Layout of GRAPHS
                    ToggleLayout()

                Case KeyCodes.FPKEY.NAV_LEFT, KeyCodes.FPKEY.NAV_UP, KeyCodes.FPKEY.NAV_RIGHT, KeyCodes.FPKEY.NAV_DOWN
                    'Change selected Trace
                    TraceNav(FPButton)

                Case KeyCodes.FPKEY.NAV_NEXT
                    'nextTrace with one button
                    nextTrace()
                Case KeyCodes.FPKEY.NAV_HELP
                    'display the user manual
                    OpenExternalHelpDoc()

                Case Else
                    Try
                        ' store the layout so it can be restored when the panel is closed
                        LayoutPriorToSidePanel = ODADisp.GraphLayout

                        CurrentPanel = ConvertFPCodeToPanel(FPButton)       ' show form assosiated with button

                    Catch e As Exception

                    End Try

            End Select
        End Sub
        ''' <summary>
        ''' Common key handling for side and full panels, run after the panel-type handler. The type
        ''' name of the focused control decides the action. An open combo or drive list receives the
        ''' arrow key, while a closed one lets the panel Navigate to the next control. File,
        ''' directory and list views always receive arrows, and a TrackBar takes left and right.
        ''' Number keys are typed through SendKeys, and errors are logged.
        ''' </summary>
        Private Sub FPAnyPanelHandleKeyPress(ByVal FPButton As KeyCodes.FPKEY) ' Handles with ListControls Or ComboBox

            Try
                Select Case FPButton
                    Case KeyCodes.FPKEY.SYS_PRESET
                        StatePreset()
                    Case KeyCodes.FPKEY.SYS_LASEROFF
                        LaserState(ODACommon.enumOnOff.Off, False)

                    Case KeyCodes.FPKEY.NAV_UP
                        Select Case TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl)

                            Case "ComboBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.ComboBox)
                                    If .DroppedDown = True Then
                                        ' Before the arrow is sent to an open drop-down, the mouse
                                        ' pointer is moved to the screen's top-left corner and the
                                        ' combo box is given focus, so the keystroke reaches the
                                        ' combo box.
                                        System.Windows.Forms.Cursor.Position = New System.Drawing.Point(0, 0)
                                        If Not .Focused Then .Focus()
                                        System.Windows.Forms.SendKeys.Send("{up}")
                                    Else ' otherwise show next panel
                                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Up)
                                    End If
                                End With

                            Case "DriveListBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, Microsoft.VisualBasic.Compatibility.VB6.DriveListBox)
                                    If .DroppedDown Then
                                        System.Windows.Forms.SendKeys.Send("{up}")
                                    Else ' otherwise show next panel
                                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Up)
                                    End If
                                End With

                            Case "FileListBox", "DirListBox", "ListView"
                                System.Windows.Forms.SendKeys.Send("{up}")

                            Case Else
                                m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Up)

                        End Select

                    Case KeyCodes.FPKEY.NAV_DOWN
                        Select Case TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl)

                            Case "ComboBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.ComboBox)
                                    If .DroppedDown = True Then
                                        System.Windows.Forms.Cursor.Position = New System.Drawing.Point(0, 0)
                                        If Not .Focused Then .Focus()
                                        System.Windows.Forms.SendKeys.Send("{down}")
                                    Else ' otherwise show next panel
                                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Down)
                                    End If
                                End With

                            Case "DriveListBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, Microsoft.VisualBasic.Compatibility.VB6.DriveListBox)
                                    If .DroppedDown Then
                                        System.Windows.Forms.SendKeys.Send("{down}")
                                    Else ' otherwise show next panel
                                        m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Down)
                                    End If
                                End With

                            Case "FileListBox", "DirListBox", "ListView"
                                System.Windows.Forms.SendKeys.Send("{down}")

                            Case Else
                                m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Down)

                        End Select

                    Case KeyCodes.FPKEY.NAV_LEFT
                        If TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl) = "TrackBar" Then
                            CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl.Focus()
                            System.Windows.Forms.SendKeys.Send("{LEFT}")
                        Else
                            m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Left)
                        End If

                    Case KeyCodes.FPKEY.NAV_RIGHT
                        If TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl) = "TrackBar" Then
                            CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl.Focus()
                            System.Windows.Forms.SendKeys.Send("{RIGHT}")
                        Else
                            m_CurrentPanelHandle.Navigate(ODAPanel.NavDirection.Right)
                        End If

                    ' Center acts on the focused control: buttons and radio buttons are clicked, a
                    ' check box is flipped, and a combo or drive list toggles its drop-down. A
                    ' directory list expands, and a file list selects the item. Controls not
                    ' listed are only noted in the front panel log file.
                    Case KeyCodes.FPKEY.NAV_CENTER
                        Select Case TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl)

                            Case "Button"
                                CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.Button).PerformClick()

                            Case "RadioButton"
                                CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.RadioButton).PerformClick()

                            Case "CheckBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.CheckBox)
                                    .Checked = Not .Checked
                                End With

                            Case "ComboBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.ComboBox)
                                    If .DroppedDown Then
                                        .DroppedDown = False
                                    Else
                                        .DroppedDown = True
                                    End If
                                End With

                            Case "DriveListBox"
                                With CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, Microsoft.VisualBasic.Compatibility.VB6.DriveListBox)
                                    If .DroppedDown Then
                                        .DroppedDown = False
                                    Else
                                        .DroppedDown = True
                                    End If
                                End With
                            Case "DirListBox"
                                m_CurrentPanelHandle.FileExpandDirectory()
                            Case "FileListBox"
                                m_CurrentPanelHandle.FileSelectItem(False)

                            Case "LinkLabel"
                                Try
                                    Dim newpanel As PanelName = ODAPanel.GetDestinationPanelFromLinkLabel(CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, System.Windows.Forms.LinkLabel))
                                    ' Leaving the status log through a link sets the export suffix
                                    ' to ".log" before the destination opens. Exceptions on this
                                    ' path, such as a link with no valid destination, are logged
                                    ' as information.
                                    If CurrentPanel = PanelName.utilStatusLog Then UIManager.FileTypeSuffixWhenExportPanelOpens = ".log"

                                    'Will not switch directly to the export panel because it adjust the settings on enter.
                                    CurrentPanel = PanelName.noPanel
                                    CurrentPanel = newpanel
                                Catch
                                    InstServer.LogStatus("DisplayUI: Link label specified an invalid destination link", EventLogEntryType.Information)
                                End Try

                            Case Else
                                Logging.LogToFile("Center button not defined for " & TypeName(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl).ToString, Logging.LogFile.FrontPanel)
                        End Select

                    Case KeyCodes.FPKEY.NUM_BACKSPACE
                        System.Windows.Forms.SendKeys.Send("{BACKSPACE}")

                    Case KeyCodes.FPKEY.NUM_FINE_COARSE

                    Case KeyCodes.FPKEY.NUM_0
                        System.Windows.Forms.SendKeys.Send("0")
                    Case KeyCodes.FPKEY.NUM_1
                        System.Windows.Forms.SendKeys.Send("1")
                    Case KeyCodes.FPKEY.NUM_2
                        System.Windows.Forms.SendKeys.Send("2")
                    Case KeyCodes.FPKEY.NUM_3
                        System.Windows.Forms.SendKeys.Send("3")
                    Case KeyCodes.FPKEY.NUM_4
                        System.Windows.Forms.SendKeys.Send("4")
                    Case KeyCodes.FPKEY.NUM_5
                        System.Windows.Forms.SendKeys.Send("5")
                    Case KeyCodes.FPKEY.NUM_6
                        System.Windows.Forms.SendKeys.Send("6")
                    Case KeyCodes.FPKEY.NUM_7
                        System.Windows.Forms.SendKeys.Send("7")
                    Case KeyCodes.FPKEY.NUM_8
                        System.Windows.Forms.SendKeys.Send("8")
                    Case KeyCodes.FPKEY.NUM_9
                        System.Windows.Forms.SendKeys.Send("9")
                    Case KeyCodes.FPKEY.NUM_DECIMAL
                        System.Windows.Forms.SendKeys.Send(".")
                    Case KeyCodes.FPKEY.NUM_ENTER
                        ' Enter on a focused Button sends a space, which presses the button; on
                        ' other controls it sends Enter.
                        If CType(CType(m_CurrentPanelHandle, System.Windows.Forms.ContainerControl).ActiveControl, Object).GetType.Name = "Button" Then
                            System.Windows.Forms.SendKeys.Send(" ")
                        Else
                            System.Windows.Forms.SendKeys.Send("{ENTER}")
                        End If

                    Case KeyCodes.FPKEY.NUM_PLUS_MINUS
                        ' Sign reversal is left to the panel's ReverseSign rather than typed as a
                        ' keystroke.
                        m_CurrentPanelHandle.ReverseSign()

                    Case KeyCodes.FPKEY.NAV_HELP
                        OpenExternalHelpDoc()

                End Select

            Catch e2 As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Panel encountered error responding to front panel key", e2.Message, True, False)
            End Try
        End Sub

        ''' <summary>
        ''' Side-panel key handling. Measure, cancel and length still work while the panel is open.
        ''' Pressing the key of the open panel closes it. Pressing another panel's key closes this
        ''' one first, restoring the saved layout, and then opens the other; for example, with X
        ''' scale open, the Y scale key gives noPanel and then dispYScale. Unmapped keys are
        ''' swallowed by the empty Catch, and FPAnyPanelHandleKeyPress still runs afterwards.
        ''' </summary>
        Private Sub FPSidePanelHandleKeyPress(ByVal FPButton As KeyCodes.FPKEY) ' Handles FPButton is pressed

            ' this handler handles front panel buttons in the side panel
            Select Case FPButton
                Case KeyCodes.FPKEY.ACTION_MEASURE
                    StartSweep()
                Case KeyCodes.FPKEY.ACTION_CANCEL
                    HaltSweep()
                Case KeyCodes.FPKEY.ACTION_LENGTH
                    StartLength()
                Case KeyCodes.FPKEY.NAV_CLOSE
                    m_CurrentPanelHandle.closePanel()
                Case KeyCodes.FPKEY.NAV_CHANGEVIEW
                    CurrentPanel = PanelName.noPanel
                Case KeyCodes.FPKEY.NAV_NEXT
                    nextTrace()
                Case Else
                    Try
                        If CurrentPanel = ConvertFPCodeToPanel(FPButton) Then
                            CurrentPanel = PanelName.noPanel
                        Else
                            CurrentPanel = PanelName.noPanel
                            CurrentPanel = ConvertFPCodeToPanel(FPButton)       ' show form assosiated with button
                        End If

                    Catch

                    End Try

            End Select

        End Sub

        ''' <summary>
        ''' Full-screen panel key handling. Close works when the engine is idle; the power/phase
        ''' monitor can also be stopped while busy by clicking its own Cancel button. Other busy
        ''' cases log that the key is ignored. A file, export or normalize key pressed inside its
        ''' own panel presses that panel's action button. Cancel in the normalization viewer aborts
        ''' unless the network analyzer is settling.
        ''' </summary>
        Private Sub FPFullScreenPanelHandleKeyPress(ByVal FPButton As KeyCodes.FPKEY) ' Handles utilPowerPhaseMonitor, utilNormViewer, utilStatusLog, setupWizDUTConfig, setupWizMeasType, setupWizQuality, fileRecall, fileSave, fileExport


            Select Case FPButton
                Case KeyCodes.FPKEY.NAV_CLOSE
                    If InstServer.EngineState = ODACommon.enumEngineState.Idle Then
                        m_CurrentPanelHandle.closePanel()
                    ElseIf CurrentPanel = PanelName.utilPowerPhaseMonitor Then
                        ' Reached only when the engine is not idle, so of the two states tested
                        ' only Measuring can pass.
                        If InstServer.EngineState = ODACommon.enumEngineState.Idle Or InstServer.EngineState = ODACommon.enumEngineState.Measuring Then
                            'Monitor ensures thread is dead before returning and destroys it, so no issue with this
                            MainForm.UcPortMonitor1.BtnCancel.PerformClick()
                        End If
                    Else
                        AnnounceButtonIgnored(FPButton, " until ODA is idle")
                    End If

                Case KeyCodes.FPKEY.ACTION_NORMALIZE
                    If CurrentPanel = PanelName.utilNormViewer Then
                        MainForm.UcNormalizationViewer1.btnNorm.PerformClick()
                    End If

                Case KeyCodes.FPKEY.FILE_EXPORT
                    If CurrentPanel = PanelName.fileExport Then
                        MainForm.UcFileExport1.btnSave.PerformClick()
                    End If

                Case KeyCodes.FPKEY.FILE_RECALL
                    If CurrentPanel = PanelName.fileRecall Then
                        MainForm.UcFileOpen1.btnRecall.PerformClick()
                    End If
                Case KeyCodes.FPKEY.FILE_SAVE
                    If CurrentPanel = PanelName.fileSave Then
                        MainForm.UcFileSave1.btnSave.PerformClick()
                    End If

                Case KeyCodes.FPKEY.ACTION_CANCEL
                    If CurrentPanel = PanelName.utilNormViewer Then
                        If InstServer.InstrumentState <> ODACommon.eInstrumentStatus.NetworkAnalyzerSettling Then
                            InstServer.Abort()
                        End If
                    End If

            End Select


        End Sub
        ''' <summary>
        ''' Entry point for front-panel keys; any Long is cast to the key enum. In remote mode only
        ''' the local key and laser off are honoured. Locally, fine/coarse, laser off, print and
        ''' help act regardless of the open panel and stop here. Other keys go to the handler for
        ''' the current panel type. For open panels FPAnyPanelHandleKeyPress runs second, so it
        ''' works on whatever panel and handle the first handler left.
        ''' </summary>
        Public Sub AnnounceButtonPress(ByVal keycode As Long)
            Dim fpbutton As KeyCodes.FPKEY

            fpbutton = CType(keycode, KeyCodes.FPKEY)
            If GUIState = eGUIState.Remote Then
                Select Case fpbutton
                    Case KeyCodes.FPKEY.SYS_LOCAL
                        UIManager.AnnounceLocal()
                    Case KeyCodes.FPKEY.SYS_LASEROFF
                        ' Remote laser off goes through LaserState with icons-only False, so the
                        ' command still reaches the instrument; the engine-state checks inside
                        ' LaserState still apply.
                        UIManager.LaserState(ODACommon.enumOnOff.Off)
                End Select
                Exit Sub
            End If

            Select Case fpbutton
                Case KeyCodes.FPKEY.NUM_FINE_COARSE
                    ToggleFineCoarse()
                    Exit Sub
                Case KeyCodes.FPKEY.SYS_LASEROFF
                    UIManager.LaserState(ODACommon.enumOnOff.Off)
                    Exit Sub
                Case KeyCodes.FPKEY.FILE_PRINT
                    MainForm.PrintODAGraph()
                    Exit Sub
                Case KeyCodes.FPKEY.NAV_HELP
                    UIManager.OpenExternalHelpDoc()
                    Exit Sub
            End Select


            Select Case GetPanelType(m_CurrentPanel)
                Case eGUIState.Local_FullPanel
                    FPFullScreenPanelHandleKeyPress(fpbutton)
                    FPAnyPanelHandleKeyPress(fpbutton)      ' both FullPanel and SidePanel handles some common keypresses
                Case eGUIState.Local_SidePanel
                    FPSidePanelHandleKeyPress(fpbutton)
                    FPAnyPanelHandleKeyPress(fpbutton)      ' both FullPanel and SidePanel handles some common keypresses
                Case eGUIState.Local_NoPanel
                    FPNoPanelHandleKeyPress(fpbutton)
            End Select


        End Sub

        ''' <summary>
        ''' Knob turns are passed on only when a side or full panel is open, and the panel's RPGTurn
        ''' result is returned. With no panel, or in remote mode, False is returned.
        ''' </summary>
        Public Function AnnounceRPGTurn(ByVal Clockwise As Boolean) As Boolean

            Select Case UIManager.GUIState
                Case eGUIState.Local_NoPanel
                    Return False
                Case eGUIState.Local_SidePanel, eGUIState.Local_FullPanel
                    Return DialogHandleRPGTurn(Clockwise)
                Case eGUIState.Remote
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' Coarse/fine mode flips only while the engine is idle or measuring; in other engine
        ''' states the key does nothing.
        ''' </summary>
        Private Sub ToggleFineCoarse()
            Select Case InstServer.EngineState
                Case ODACommon.enumEngineState.Idle, ODACommon.enumEngineState.Measuring
                    ODADisp.RPGCoarseMode = Not ODADisp.RPGCoarseMode
            End Select

        End Sub

        Private Function DialogHandleFP(ByVal keyCode As KeyCodes.FPKEY) As Boolean

        End Function

        Private Function DialogHandleRPGTurn(ByVal Clockwise As Boolean) As Boolean
            Return m_CurrentPanelHandle.RPGTurn(Clockwise)
        End Function

        ''' <summary>
        ''' Steps to the next trace among those visible. Single toggles A and B on the shown graph.
        ''' Half cycles 0,1,2,3 or 4,5,6,7 within the visible pair; from trace 1, left gives 0 and
        ''' up then gives 2. Large cycles all eight row by row: 0,1,4,5,2,3,6,7 and back to 0. From
        ''' 5, right gives 0 and up then gives 2.
        ''' </summary>
        Public Sub nextTrace()
            Select Case ODADisp.GraphLayout
                Case ODACommon.eLayoutMode.Single
                    TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                Case ODACommon.eLayoutMode.Half
                    Select Case ODADisp.CurrentTrace
                        Case 0, 2, 4, 6 ' trace a side
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                        Case 1, 3, 5, 7 ' trace b side
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                            TraceNav(KeyCodes.FPKEY.NAV_UP)
                    End Select
                Case ODACommon.eLayoutMode.Large
                    Select Case ODADisp.CurrentTrace
                        Case 0, 1, 2, 3, 4, 6
                            TraceNav(KeyCodes.FPKEY.NAV_RIGHT)
                        Case 5, 7
                            TraceNav(KeyCodes.FPKEY.NAV_RIGHT)
                            TraceNav(KeyCodes.FPKEY.NAV_UP)
                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Reverse of nextTrace. In Half with traces 0 to 3 visible, it visits 0,3,2,1; from 0,
        ''' left gives 1 and up then gives 3. Large visits 0,7,6,3,2,5,4,1 and back to 0; from 2,
        ''' left gives 7 and up then gives 5.
        ''' </summary>
        Public Sub prevTrace()
            Select Case ODADisp.GraphLayout
                Case ODACommon.eLayoutMode.Single
                    TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                Case ODACommon.eLayoutMode.Half
                    Select Case ODADisp.CurrentTrace
                        Case 0, 2, 4, 6 ' trace a side
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                            TraceNav(KeyCodes.FPKEY.NAV_UP)
                        Case 1, 3, 5, 7 ' trace b side
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                    End Select
                Case ODACommon.eLayoutMode.Large
                    Select Case ODADisp.CurrentTrace
                        Case 1, 3, 4, 5, 6, 7
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                        Case 0, 2
                            TraceNav(KeyCodes.FPKEY.NAV_LEFT)
                            TraceNav(KeyCodes.FPKEY.NAV_UP)
                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Maps a direction key to a new trace for the current layout. Single: up and down keep the
        ''' trace, and left and right toggle A and B. Half: up and down swap between the two visible
        ''' graphs (±2), and left and right toggle A and B. Large: up and down swap rows (±2); left
        ''' goes 0→5 and 4→1, and right goes 1→4 and 5→0. Other keys throw. ChangeSelectedTrace runs
        ''' even when the trace is unchanged.
        ''' </summary>
        Private Sub TraceNav(ByVal KeyCode As KeyCodes.FPKEY)
            ' A trace navigation button was pressed; select the new trace

            Dim CurrentTrace As Integer = ODADisp.CurrentTrace
            Dim NewTrace As Integer = CurrentTrace

            Select Case ODADisp.GraphLayout
                Case ODACommon.eLayoutMode.Single
                    Select Case KeyCode
                        Case KeyCodes.FPKEY.NAV_UP
                        Case KeyCodes.FPKEY.NAV_DOWN
                        Case KeyCodes.FPKEY.NAV_LEFT
                            Select Case ODADisp.CurrentTrace
                                Case 0, 2, 4, 6
                                    NewTrace = CurrentTrace + 1
                                Case Else
                                    NewTrace = CurrentTrace - 1
                            End Select
                        Case KeyCodes.FPKEY.NAV_RIGHT
                            Select Case ODADisp.CurrentTrace
                                Case 0, 2, 4, 6
                                    NewTrace = CurrentTrace + 1
                                Case Else
                                    NewTrace = CurrentTrace - 1
                            End Select
                        Case Else
                            Throw New Exception("Error in Trace nav")
                    End Select

                Case ODACommon.eLayoutMode.Half
                    Select Case KeyCode
                        Case KeyCodes.FPKEY.NAV_UP
                            Select Case ODADisp.CurrentTrace
                                Case 0, 1, 4, 5
                                    NewTrace = CurrentTrace + 2
                                Case Else
                                    NewTrace = CurrentTrace - 2
                            End Select
                        Case KeyCodes.FPKEY.NAV_DOWN
                            Select Case ODADisp.CurrentTrace
                                Case 0, 1, 4, 5
                                    NewTrace = CurrentTrace + 2
                                Case Else
                                    NewTrace = CurrentTrace - 2
                            End Select
                        Case KeyCodes.FPKEY.NAV_LEFT, KeyCodes.FPKEY.NAV_RIGHT
                            Select Case ODADisp.CurrentTrace
                                Case 0, 2, 4, 6
                                    NewTrace = CurrentTrace + 1
                                Case Else
                                    NewTrace = CurrentTrace - 1
                            End Select
                        Case Else
                            Throw New Exception("Error in Trace nav")
                    End Select

                Case ODACommon.eLayoutMode.Large
                    Select Case KeyCode
                        Case KeyCodes.FPKEY.NAV_UP, KeyCodes.FPKEY.NAV_DOWN
                            Select Case ODADisp.CurrentTrace
                                Case 0, 1, 4, 5
                                    NewTrace = CurrentTrace + 2
                                Case Else
                                    NewTrace = CurrentTrace - 2
                            End Select
                        Case KeyCodes.FPKEY.NAV_LEFT
                            Select Case ODADisp.CurrentTrace
                                Case 0, 2
                                    NewTrace = CurrentTrace + 5
                                Case 1, 3, 5, 7
                                    NewTrace = CurrentTrace - 1
                                Case 4, 6
                                    NewTrace = CurrentTrace - 3
                            End Select
                        Case KeyCodes.FPKEY.NAV_RIGHT
                            Select Case ODADisp.CurrentTrace
                                Case 0, 2, 4, 6
                                    NewTrace = CurrentTrace + 1
                                Case 1, 3
                                    NewTrace = CurrentTrace + 3
                                Case 5, 7
                                    NewTrace = CurrentTrace - 5
                            End Select
                        Case Else
                            Throw New Exception("Error in Trace nav")
                    End Select
            End Select

            ChangeSelectedTrace(NewTrace)

        End Sub

        ''' <summary>
        ''' The trace is stored in ODADisp before the graphs change. The old trace's graph loses its
        ''' highlight, then trace A or B is highlighted on graph SelectedTrace \ 2. A value outside
        ''' 0 to 7 clears the old highlight and selects nothing. The open panel reloads its settings
        ''' only when the trace really changed, so ReloadUIState, which passes the current trace,
        ''' only restores the highlight. Errors from that reload are logged.
        ''' </summary>
        Public Sub ChangeSelectedTrace(ByVal SelectedTrace As Integer)
            Dim oldTrace As Integer = ODADisp.CurrentTrace
            ODADisp.CurrentTrace = SelectedTrace

            ' clear the selection on the graph of the previous trace, then select the new trace

            Select Case oldTrace
                Case 0, 1
                    m_GraphUI(0).CurrentTrace = ucODAGraph.Trace.None
                Case 2, 3
                    m_GraphUI(1).CurrentTrace = ucODAGraph.Trace.None
                Case 4, 5
                    m_GraphUI(2).CurrentTrace = ucODAGraph.Trace.None
                Case 6, 7
                    m_GraphUI(3).CurrentTrace = ucODAGraph.Trace.None
            End Select

            Select Case SelectedTrace
                Case 0
                    m_GraphUI(0).CurrentTrace = ucODAGraph.Trace.TraceA
                Case 1
                    m_GraphUI(0).CurrentTrace = ucODAGraph.Trace.TraceB
                Case 2
                    m_GraphUI(1).CurrentTrace = ucODAGraph.Trace.TraceA
                Case 3
                    m_GraphUI(1).CurrentTrace = ucODAGraph.Trace.TraceB
                Case 4
                    m_GraphUI(2).CurrentTrace = ucODAGraph.Trace.TraceA
                Case 5
                    m_GraphUI(2).CurrentTrace = ucODAGraph.Trace.TraceB
                Case 6
                    m_GraphUI(3).CurrentTrace = ucODAGraph.Trace.TraceA
                Case 7
                    m_GraphUI(3).CurrentTrace = ucODAGraph.Trace.TraceB
            End Select

            ' if selected trace parameter is the same as the saved trace then there is no need to update panels.
            Try
                If oldTrace = SelectedTrace Then Exit Sub
                If Not m_CurrentPanelHandle Is Nothing Then
                    m_CurrentPanelHandle.SettingsLoad(False)
                End If
            Catch e As Exception
                ' a serious error with the trace has occured.  report it as such and continue
                InstServer.LogStatus(EventLogEntryType.Error, "Error Refreshing panel settings during selected trace change", e.Message, True, False)
            End Try
        End Sub

#End Region

#Region "Save/Recall"
        ''' <summary>
        ''' Must run before SaveBinary. Each of the four graphs prepares itself for serialization,
        ''' and ODADisp is attached to the measurement state as UIState so the saved file carries
        ''' the display state. SaveComplete must follow to detach it and undo the preparation.
        ''' </summary>
        Public Sub SavePrepare()
            Dim iTrace As Integer
            For iTrace = 0 To 3
                ODADisp(iTrace).PrepareForSerialize()
            Next iTrace
            InstServer.MeasState.UIState = ODADisp
        End Sub

        ''' <summary>
        ''' Detaches UIState first, then lets each of the four graphs recover from serialization,
        ''' reversing SavePrepare in the opposite order.
        ''' </summary>
        Public Sub SaveComplete()
            Dim iTrace As Integer

            InstServer.MeasState.UIState = Nothing
            For iTrace = 0 To 3
                ODADisp(iTrace).RecoverFromSerialize()
            Next iTrace
        End Sub

        ''' <summary>
        ''' Runs after RecallBinary has filled MeasState.UIState. The global ODADisp is replaced by
        ''' the recalled display object, each of its four graphs recovers from serialization, and
        ''' ReloadUIState pushes it onto the screen. Any exception, including a UIState that is not
        ''' an ODADisplay, is logged and ends the method.
        ''' </summary>
        Public Sub RecallComplete()
            Try
                MainForm.RefreshToolbarTriggerButton(False)
                ODADisp = CType(InstServer.MeasState.UIState, ODADisplay)
                Dim iTrace As Integer
                For iTrace = 0 To 3
                    ODADisp(iTrace).RecoverFromSerialize()
                Next iTrace
                ReloadUIState()

            Catch e As Exception
                InstServer.LogStatus("Error Recalling State File", EventLogEntryType.Error)
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' Builds a fresh ODADisplay with default settings instead of recalling a file, then
        ''' reloads the UI from it. It autoscales all four graphs, forces the Half layout and sets
        ''' the group delay offset mode to AveragePeak. The wait cursor is restored in Finally, even
        ''' when an error is logged.
        ''' </summary>
        Public Sub PresetGUI()
            Try
                MainForm.Cursor = Cursors.WaitCursor

                ' I don't want to trigger the layout events so I will do it manually here.
                ODADisp = New ODADisplay
                ODADisp.SetupDefaultState()
                ReloadUIState()

                For i As Integer = 0 To 3
                    ODADisp(i).Autoscale()
                Next i

                UIManager.ToggleLayout(ODACommon.eLayoutMode.Half)
                InstServer.MeasState.MeasurementObj.Settings.Sensitivity.GDOffsetMode = ODASensitivity.eGDOffsetMode.AveragePeak

            Catch e As Exception
                InstServer.LogStatus("Error Recalling State File", EventLogEntryType.Error)
                Exit Sub
            Finally
                MainForm.Cursor = Cursors.Arrow
            End Try
        End Sub

        ''' <summary>
        ''' Save order: SavePrepare, then a DoEvents so pending UI messages are processed before the
        ''' blocking write, then the binary save, then SaveComplete. Both Catch blocks log and
        ''' swallow every exception from the save. SaveComplete therefore runs, and the display
        ''' objects are restored, whether or not the write succeeded.
        ''' </summary>
        Public Sub StateSave(ByVal Filename As String)
            MainForm.Cursor = Cursors.WaitCursor
            SavePrepare()
            Application.DoEvents()
            MainForm.Cursor = Cursors.WaitCursor

            Try

                Console.WriteLine("State Serialization Begins: " & Now)
                InstServer.SystemUtility.SaveBinary(Filename, False)
                Console.WriteLine("State Serialization Complete: " & Now)
                InstServer.LogStatus(EventLogEntryType.Information, "Save complete: " & Filename, "", False, False)


            Catch e As ApplicationException
                InstServer.LogStatus(EventLogEntryType.Error, "Save Operation Failed: " & e.Message, "", True, False)
            Catch e As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Save Operation Failed: " & e.Message, "", True, False)
            End Try
            SaveComplete()
            MainForm.Cursor = Cursors.Arrow
        End Sub
        '
        Public Sub StateRecall(Optional ByVal UseCommonDialog As Boolean = True, Optional ByVal strFilename As String = "")
            ' Recalls a state file. RecallBinary loads it, RecallComplete rebuilds the display
            ' from it, and the normalization validator rechecks the loaded normalization. Any
            ' failure is logged as an unrecognized state file together with the exception message.
            Try
                Console.WriteLine("State De-serialization Begins: " & Now)


                InstServer.SystemUtility.RecallBinary(strFilename, False)
                Console.WriteLine("State De-serialization Complete: " & Now)

                RecallComplete()
                InstServer.NormalizationValidator.Validate()

                InstServer.LogStatus("Recall complete: " & strFilename, EventLogEntryType.Information)
            Catch e As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Failed to recall state (" & strFilename & ")", "The state file was not recognized as a compatible format." & vbNewLine & e.Message, True, True)
            End Try


        End Sub
        '
#End Region

#Region "Preset"
        ''' <summary>
        ''' Preset depends on the engine state. While the instrument is being prepared or the laser
        ''' is settling, the request is ignored. During a measurement it sets
        ''' bStartPresetWhenAbortCompletes, dispatches key code 61 through AnnounceButtonPress and
        ''' returns; EventHandler_TriggerProgress runs the preset once Aborted arrives. Idle, and
        ''' any state not listed, clears the first-startup flag, closes the panel and runs the
        ''' server preset.
        ''' </summary>
        Public Sub StatePreset()
            ' See if there is an action in progress that is preventing the preset button from working
            Select Case InstServer.EngineState
                Case ODACommon.enumEngineState.PreparingInstrument, ODACommon.enumEngineState.SettlingLaser
                    Exit Sub

                Case ODACommon.enumEngineState.Measuring
                    bStartPresetWhenAbortCompletes = True
                    AnnounceButtonPress(61)
                    Exit Sub

                Case ODACommon.enumEngineState.Idle ' continue with method
            End Select

            m_InitialApplicationStartup = False
            Try
                CurrentPanel = PanelName.noPanel

                InstServer.Preset()

            Catch e As Exception
                ' A failed preset is logged as a warning naming the network analyzer or laser, and
                ' MainForm is switched to idle mode.
                InstServer.LogStatus("Subsystem failure during preset: Network Analyzer or Laser failed to respond", EventLogEntryType.Warning)
                MainForm.ModeIdle()
            End Try

        End Sub
#End Region

#Region "Reload Gui state"
        ''' <summary>
        ''' Pushes the current ODADisp onto the screen after a recall or preset. The layout is
        ''' applied and also saved as the layout to restore. Graph highlights and plotted data are
        ''' cleared before ODADisp.ReloadAll redraws them, and the current trace is reselected last
        ''' so its highlight returns. Errors are logged, not rethrown.
        ''' </summary>
        Public Sub ReloadUIState()
            ' New state was loaded successfully, then update GUI

            Try


                ToggleLayout(ODADisp.GraphLayout)
                LayoutPriorToSidePanel = ODADisp.GraphLayout

                MainForm.ToggleAutoscaleDuringMeasurement(ODADisp.AutoscaleDuringMeasurement)

                'Info Area settings
                ResetInfoArea()

                ' Update graphs
                ODADisp.RPGCoarseMode = ODADisp.RPGCoarseMode

                Dim iGraph As Integer
                For iGraph = 0 To 3
                    m_GraphUI(iGraph).CurrentTrace = ucODAGraph.Trace.None
                    m_GraphUI(iGraph).AxCWGraph1.ClearData()
                Next iGraph

                ODADisp.ReloadAll()

                ChangeSelectedTrace(ODADisp.CurrentTrace)
            Catch e As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Error reloading values from state object into user interface", e.ToString, True, True)
            End Try

        End Sub
#End Region

#Region "Set Laser On/Off"
        ''' <summary>
        ''' Off requests are refused while the laser is settling, and during initialization unless
        ''' bGUI_IconsOnly is True; On requests skip these checks. The command reaches the
        ''' instrument only when bGUI_IconsOnly is False. The status-bar icon and the Laser On/Off
        ''' menu checks are then set to Value, each in its own Try. Example: initialization calls
        ''' LaserState(Off, True), which updates only the icon and menu.
        ''' </summary>
        Public Sub LaserState(ByVal Value As ODACommon.enumOnOff, Optional ByVal bGUI_IconsOnly As Boolean = False)
            Try
                'Only send command to off when initialization is done
                ' if this routine is reached by initialize the program then operations will be skipped and the icon set
                If Value = ODACommon.enumOnOff.Off Then
                    Select Case InstServer.EngineState
                        Case ODACommon.enumEngineState.PreparingInstrument
                            If Not bGUI_IconsOnly Then
                                InstServer.LogStatus(EventLogEntryType.Warning, "Laser cannot be turned off during initialization", "", True, False)
                                Exit Sub
                            End If
                        Case ODACommon.enumEngineState.SettlingLaser
                            InstServer.LogStatus(EventLogEntryType.Warning, "Laser cannot be turned off during Laser Settling routine", "", True, False)
                            Exit Sub
                    End Select
                End If

                If Not bGUI_IconsOnly Then InstServer.LaserState(Value)

                Try
                    MainForm.ucStatusRow1.SetLaserIconState(Value)
                Catch e As Exception
                    InstServer.LogStatus(EventLogEntryType.Error, "Failed to update Laser On/Off icon in the status bar.", e.ToString, True, True)
                End Try

                Try
                    Dim miTop, miParent, miLaserOff, miLaserOn As MenuItem
                    ' Menu items are found by their exact caption text in m_MenuBackup, ampersands
                    ' included. If either item is missing, its variable stays Nothing, setting
                    ' Checked throws, and the error is logged as not found.
                    For Each miTop In MainForm.m_MenuBackup.MenuItems
                        If miTop.Text = "S&ystem" Then
                            For Each miParent In miTop.MenuItems
                                If miParent.Text = "Laser O&ff" Then miLaserOff = miParent
                                If miParent.Text = "Laser O&n" Then miLaserOn = miParent
                            Next miParent
                        End If
                    Next miTop
                    If Value = ODACommon.enumOnOff.Off Then
                        miLaserOff.Checked = True
                        miLaserOn.Checked = False
                    Else
                        miLaserOff.Checked = False
                        miLaserOn.Checked = True
                    End If
                Catch e As Exception
                    InstServer.LogStatus(EventLogEntryType.Error, "Laser On/Off Menu Items were not found", "", True, False)
                End Try

            Catch e As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Failed to turn off laser output", e.Message, True, False)
            End Try

        End Sub

#End Region

        ''' <summary>
        ''' Returns the length used in calculations for one port: the user-specified length in
        ''' Specified mode, or the measured fiber length in Measured mode. Any port other than Port1
        ''' reads port 2. A mode not listed returns 0, the default value of a Double function that
        ''' reaches its end without Return.
        ''' </summary>
        Public Function DeviceLengthForCalculations(ByVal Port As ODACommon.eODAPort) As Double
            Dim MyMsmt As ODAMeasure
            MyMsmt = InstServer.MeasState.MeasurementObj

            If Port = ODACommon.eODAPort.Port1 Then
                Select Case MyMsmt.Settings.Length.LengthMode
                    Case ODALength.eLengthMode.Specified
                        Return MyMsmt.Settings.Length.SpecifiedLengthPort1
                    Case ODALength.eLengthMode.Measured
                        Return MyMsmt.Results.Port1.FiberLengthResults
                End Select
            Else
                Select Case MyMsmt.Settings.Length.LengthMode
                    Case ODALength.eLengthMode.Specified
                        Return MyMsmt.Settings.Length.SpecifiedLengthPort2
                    Case ODALength.eLengthMode.Measured
                        Return MyMsmt.Results.Port2.FiberLengthResults
                End Select
            End If
            MyMsmt = Nothing

        End Function

#Region "Event handler for change from server to UI"
        ''' <summary>
        ''' Handles initialization events. On Complete or Aborted the default display state is set
        ''' up. On first startup the preset file is rewritten from that state and a non-empty
        ''' LastState file is recalled. QuickSetupSettings and the normalization check follow. The
        ''' remaining UI steps (title bar, status row, info area, splash, laser icon, log, idle
        ''' mode) run even if those steps failed. InProgress is ignored on first startup; later it
        ''' reloads the preset file and the display from it.
        ''' </summary>
        Public Sub EventHandler_InitializationProgress(ByVal Status As ODACommon.enumStatus)
            Const strPresetName As String = "preset.oda"
            Const strLastStateName As String = "LastState.oda"

            Select Case Status
                Case ODACommon.enumStatus.Complete, ODACommon.enumStatus.Aborted
                    Try
                        'Load Defaults
                        ODADisp.SetupDefaultState()
                        If m_InitialApplicationStartup Then
                            ' Write the default state to the preset file
                            Try
                                ' File.Delete cannot remove a read-only file, so the attributes
                                ' are reset to Normal first. StateSave then regenerates the file
                                ' from the default state just set up.
                                If System.IO.File.Exists(AppInitialPath & "\" & strPresetName) Then
                                    'This file can never be read only, so ensure it's overwritable
                                    System.IO.File.SetAttributes(AppInitialPath & "\" & strPresetName, System.IO.FileAttributes.Normal)
                                    System.IO.File.Delete(AppInitialPath & "\" & strPresetName)
                                End If
                                InstServer.LogStatus(EventLogEntryType.Information, "Generating Default State", AppInitialPath & "\" & strPresetName, False, False)
                                StateSave(AppInitialPath & "\" & strPresetName)
                            Catch e As Exception
                                InstServer.LogStatus(EventLogEntryType.Error, "Error Generating Default State", AppInitialPath & "\" & strPresetName, False, False)
                            End Try
                        End If

                        ' After Initializing to Preset, try loading last state.
                        ' if the system fails to load from laststate, then the preset
                        ' state is already loaded.
                        If System.IO.File.Exists(AppInitialPath & "\" & strLastStateName) And m_InitialApplicationStartup Then
                            ' A zero-length LastState file is skipped; only a file with content is
                            ' recalled.
                            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(AppInitialPath & "\" & strLastStateName)
                            If fi.Length > 0 Then
                                InstServer.LogStatus(EventLogEntryType.Information, "Recalling last instrument state", _
                                    "Closing the ODA Application automatically saves the last state of the instrument (results, settings, normalization, markers, etc.) to a file named " & AppInitialPath & "\LastState.oda" & vbNewLine & vbNewLine & _
                                    "If this file exists, it is loaded upon starting the application", False, False)
                                ' DoEvents lets the status entry just logged be displayed before
                                ' the recall runs.
                                System.Windows.Forms.Application.DoEvents()
                                UIManager.StateRecall(False, AppInitialPath & "\" & strLastStateName)
                            End If
                        End If

                        With InstServer.MeasState.MeasurementObj.Settings.XAxisParams.ValidXAxisStartStop
                            ' Quick setup limits come from the valid X axis start/stop range of
                            ' whichever state is loaded at this point, which is the recalled last
                            ' state if one was recalled.
                            QuickSetupSettings = New QuickSetupSettings(.LimitMin, .LimitMax)
                        End With

                        InstServer.NormalizationValidator.Validate()
                    Catch e As Exception
                        InstServer.LogStatus("Default state encountered a critical error - " & e.Message, EventLogEntryType.Error)
                    End Try

                    ' Display Title Bar (Cursor arrow)
                    If SystemInformation.MousePresent Then MainForm.ShowTitleBar()

                    ' Display normalization icon
                    MainForm.ucStatusRow1.SyncStatusLog()
                    ResetInfoArea()

                    ' Close splash screen
                    ShowSplashScreen(False)

                    ' Set laser indicator
                    LaserState(ODACommon.enumOnOff.Off, True)

                    If Status = ODACommon.enumStatus.Aborted Then
                        InstServer.LogStatus(EventLogEntryType.Warning, "Initialization Aborted", "Hardware error occured during initialization.  Check previous error messages.", True, False)
                    Else
                        InstServer.LogStatus(EventLogEntryType.Information, "Initialization Complete", "", False, False)
                    End If
                    MainForm.ModeIdle()

                Case ODACommon.enumStatus.InProgress
                    If m_InitialApplicationStartup Then
                        Console.WriteLine("Ignoring Initial InitStart Event because can't count on GUI being ready - MeasEngine usually fires this before GUI has chance to load.")
                        Exit Sub
                    End If

                    ' After first startup, initialization reloads the preset file while the UI is
                    ' in busy, non-abortable mode. If that file is missing or unreadable, the
                    ' server is aborted and the log asks for a restart. RecallComplete still runs
                    ' afterwards on whatever UIState is present.
                    MainForm.ModeBusyNotAbortable()
                    ' Load the preset file
                    Try
                        InstServer.SystemUtility.RecallBinary(AppInitialPath & "\" & strPresetName, True)
                    Catch e As Exception
                        InstServer.Abort()
                        InstServer.LogStatus(EventLogEntryType.Error, "Preset failed.  Restart Instrument.", "The preset.oda file was missing or corrupt.  Restart the application to rebuild this file.", True, True)
                    End Try

                    RecallComplete()

                    ' Set laser indicator
                    Try
                        LaserState(ODACommon.enumOnOff.Off, True)
                    Catch e As Exception
                        Console.WriteLine("Laser Indicator failed to turn on")
                    End Try
            End Select

        End Sub

        ''' <summary>
        ''' Turns a trigger status into log entries and UI mode changes, with the action name taken
        ''' from the acquisition mode. Monitor returns early without logging, closing the monitor
        ''' panel when that acquisition is aborted. A mode not listed leaves sAction as Nothing,
        ''' which VB concatenates as an empty string.
        ''' </summary>
        Public Sub EventHandler_TriggerProgress(ByVal eProgress As ODACommon.enumStatus)
            '------------------------------------
            Dim sAction As String

            Select Case InstServer.AcquisitionMode

                Case ODACommon.enumAcquisitionMode.Measure
                    sAction = "Measurement"

                Case ODACommon.enumAcquisitionMode.ModBias
                    sAction = "Optical Modulator Optimization"
                    MainForm.InfoAreaUpdate()

                Case ODACommon.enumAcquisitionMode.Normalize
                    sAction = "Normalization"

                Case ODACommon.enumAcquisitionMode.Length
                    sAction = "Length Measurement"

                Case ODACommon.enumAcquisitionMode.Monitor
                    If CurrentPanel = PanelName.utilPowerPhaseMonitor Then
                        If eProgress = ODACommon.enumStatus.Aborted Then
                            CurrentPanel = PanelName.noPanel
                        End If
                    End If

                    ' we don't log monitor events to the status log
                    Exit Sub

            End Select

            '------------------------------------
            Select Case eProgress

                Case ODACommon.enumStatus.InProgress
                    ' The ModBias start is not logged. Non-swept measurements reset their graphs
                    ' at the start. With autoscale during measurement enabled, only the X axes are
                    ' rescaled here.
                    If InstServer.AcquisitionMode <> ODACommon.enumAcquisitionMode.ModBias Then InstServer.LogStatus(sAction & " In Progress", EventLogEntryType.Information)
                    MainForm.ModeMeasurementInProgress(True, True)
                    MainForm.ShowProgressBar()

                    If InstServer.AcquisitionMode = ODACommon.enumAcquisitionMode.Measure And _
                        Not InstServer.MeasState.MeasurementObj.Settings.DispersionMode = ODACommon.eDispersionMode.Swept Then ODADisp.UpdateGraphsSweepStart()
                    If ODADisp.AutoscaleDuringMeasurement Then
                        ODADisp(0).Autoscale(ODAGraph.eAxisType.XAxis)
                        ODADisp(1).Autoscale(ODAGraph.eAxisType.XAxis)
                        ODADisp(2).Autoscale(ODAGraph.eAxisType.XAxis)
                        ODADisp(3).Autoscale(ODAGraph.eAxisType.XAxis)
                    End If
                Case ODACommon.enumStatus.Aborted
                    ' On abort the UI returns to idle, and the sweep cursor and progress bar are
                    ' hidden. The graphs finish their trigger update, and the normalization viewer
                    ' reloads after an aborted normalization. A preset deferred by StatePreset
                    ' starts now; its flag is cleared first, so it runs once.
                    InstServer.LogStatus(EventLogEntryType.Warning, sAction & " Canceled", "", True, False)
                    MainForm.ModeIdle()
                    UIManager.HideSweepIndicator()   'Hide red sweep line
                    MainForm.HideProgressBar()
                    ODADisp.UpdateGraphsTriggerComplete()
                    If InstServer.AcquisitionMode = ODACommon.enumAcquisitionMode.Normalize Then MainForm.UcNormalizationViewer1.ReloadData(True)
                    If bStartPresetWhenAbortCompletes Then
                        bStartPresetWhenAbortCompletes = False
                        StatePreset()
                    End If
                Case ODACommon.enumStatus.Complete 'completed successfully
                    InstServer.LogStatus(sAction & " Complete", EventLogEntryType.Information)
                    MainForm.ModeIdle()
                    UIManager.HideSweepIndicator()   'Hide red sweep line
                    MainForm.HideProgressBar()
                    ' On success the graph completion update is limited to non-swept Measure
                    ' acquisitions, whereas the abort branch runs it for every mode.
                    If Not InstServer.MeasState.MeasurementObj.Settings.DispersionMode = ODACommon.eDispersionMode.Swept And InstServer.AcquisitionMode = ODACommon.enumAcquisitionMode.Measure Then ODADisp.UpdateGraphsTriggerComplete()
                    If InstServer.AcquisitionMode = ODACommon.enumAcquisitionMode.Normalize Then MainForm.UcNormalizationViewer1.ReloadData(True)

            End Select
        End Sub
        '
        Public Sub EventHandler_SweepProgress(ByVal Progress As ODACommon.enumStatus, ByVal TestType As ODACommon.enumTestType)
            '---------------------------------------------------------------------
            Dim testname As String
            ' For the listed test types, the test name is logged at start unless the acquisition
            ' mode is Monitor; Monitor tests themselves are not logged.
            Select Case TestType
                Case ODACommon.enumTestType.Monitor
                    'Monitor tests are not logged
                Case ODACommon.enumTestType.Sweep, ODACommon.enumTestType.Gain, ODACommon.enumTestType.SweepDGD, ODACommon.enumTestType.OMOS, ODACommon.enumTestType.Length, ODACommon.enumTestType.WavelenMeter, ODACommon.enumTestType.LambdaZero
                    If InstServer.AcquisitionMode <> ODACommon.enumAcquisitionMode.Monitor Then
                        If Progress = ODACommon.enumStatus.InProgress Then
                            testname = GetStringNameFromTestType(TestType)
                            InstServer.LogStatus(EventLogEntryType.Information, testname, "", False, False)
                        End If
                    End If
            End Select
            '---------------------------------------------------------------------
            Select Case Progress
                Case ODACommon.enumStatus.InProgress
                    ' Each test start sets the laser icon to On without sending a command.
                    ' Non-monitor tests zero the running DGD means, so each test's mean is built
                    ' only from its own points.
                    LaserState(ODACommon.enumOnOff.On, True)


                    ' Don't count Monitor as a test for the sake of InstServer

                    If TestType <> ODACommon.enumTestType.Monitor Then

                        With InstServer.MeasState.MeasurementObj.Settings
                            If .DispersionMode <> ODACommon.eDispersionMode.Swept Then UIManager.PrepareForSweep(.DispersionMode)
                        End With

                        ResetInfoArea()
                    Else ' actively monitoring power
                        ' the monitor panel gets its data by subscribing to the server's retrieve results event
                        ' when the panel wants to stop monitoring it unsubscribes from the event
                    End If
                Case ODACommon.enumStatus.Complete

                    ' Gain, SweepDGD and Sweep refresh traces A and B on every graph, reload the
                    ' normalization viewer and autoscale if enabled. A Length test updates the
                    ' length-dependent traces and shows both measured lengths rounded to three
                    ' decimals; for example, 12.34567 becomes 12.346. Every completed test resets
                    ' the progress bar.
                    If (TestType = ODACommon.enumTestType.Gain Or TestType = ODACommon.enumTestType.SweepDGD Or TestType = ODACommon.enumTestType.Sweep) Then

                        Dim i As Integer
                        For i = 0 To 3
                            ODADisp(i).RefreshGraph(ODACommon.eTraceLetter.A, False, False)
                            ODADisp(i).RefreshGraph(ODACommon.eTraceLetter.B, False, False)
                        Next i

                        MainForm.UcNormalizationViewer1.ReloadData(True)

                        If ODADisp.AutoscaleDuringMeasurement Then
                            ODADisp(0).Autoscale()
                            ODADisp(1).Autoscale()
                            ODADisp(2).Autoscale()
                            ODADisp(3).Autoscale()
                        End If

                    ElseIf TestType = ODACommon.enumTestType.Length Then
                        ODADisp.UpdateLengthDependentTraces()
                        MainForm.UcLength1.AxNumMeasured1.Value = Math.Round(InstServer.MeasState.MeasurementObj.Results.Port1.FiberLengthResults, 3)
                        MainForm.UcLength1.AxNumMeasured2.Value = Math.Round(InstServer.MeasState.MeasurementObj.Results.Port2.FiberLengthResults, 3)
                        MainForm.InfoAreaUpdate()
                    End If

                    MainForm.ResetProgressBar()
            End Select

        End Sub

        ''' <summary>
        ''' LambdaZero progress. Start puts the UI into busy, non-abortable mode. Completion matches
        ''' the UI to the engine state: idle mode with hidden sweep indicators when idle,
        ''' measurement mode when a measurement continues, and nothing while preparing. Any other
        ''' state throws.
        ''' </summary>
        Public Sub EventHandler_LambdaZeroProgress(ByVal eProgress As ODACommon.enumStatus)
            Select Case eProgress
                Case ODACommon.enumStatus.InProgress

                    MainForm.ModeBusyNotAbortable()

                Case ODACommon.enumStatus.Complete
                    Select Case InstServer.EngineState

                        Case ODACommon.enumEngineState.Idle
                            MainForm.ModeIdle()
                            UIManager.HideSweepIndicator()   'Hide red sweep line
                            MainForm.HideProgressBar()
                        Case ODACommon.enumEngineState.Measuring
                            MainForm.ModeMeasurementInProgress(True, False)
                        Case ODACommon.enumEngineState.PreparingInstrument
                        Case Else
                            Throw New ApplicationException("TLS Settling did not complete successfully.")
                    End Select

            End Select
        End Sub

        ''' <summary>
        ''' The remaining time is shown on the laser panel in whole minutes using the format "#0";
        ''' for example, 4.6 becomes "5 minutes". Low, medium and high probability colour the label
        ''' red, yellow and dark green. Other probability values keep the previous colours.
        ''' </summary>
        Public Sub EventHandler_LambdaZeroProbability(ByVal dTimeRemaining As Double, ByVal eProbability As ODACommon.enumTLSSettlingProbability)
            MainForm.SetLambdaZeroProbability(dTimeRemaining, eProbability)

            With MainForm.UcTLSPower1.lblNextLambdaZero
                .Text = dTimeRemaining.ToString("#0") & " minutes"

                Select Case eProbability
                    Case ODACommon.enumTLSSettlingProbability.Low
                        .BackColor = Color.Red
                        .ForeColor = Color.White
                    Case ODACommon.enumTLSSettlingProbability.Medium
                        .BackColor = Color.Yellow
                        .ForeColor = Color.Black
                    Case ODACommon.enumTLSSettlingProbability.High
                        .BackColor = Color.DarkGreen
                        .ForeColor = Color.White
                End Select
            End With

        End Sub

        Public Sub EventHandler_NewHeaterCode(ByVal eHeaterCode As ODACommon.enumHeaterCode, ByVal sDebugMessage As String)
            MainForm.SetHeaterControlCode(eHeaterCode, sDebugMessage)
        End Sub

        ''' <summary>
        ''' The estimate is passed in milliseconds as an Integer, so 90 seconds becomes 90000. CType
        ''' rounds fractions and throws OverflowException for estimates beyond the Int32 range,
        ''' about 24.8 days. Only the exact name "Stepped GD/CD Measurement" passes False as the
        ''' second argument.
        ''' </summary>
        Public Sub EventHandler_EstimatedTestTime(ByVal sTestName As String, ByVal tsEstimate As TimeSpan)
            Select Case sTestName
                Case "Stepped GD/CD Measurement"
                    'Forward the stepped names to the stepped progress bar ONLY
                    MainForm.StartProgressBar(CType(tsEstimate.TotalMilliseconds, Integer), False)
                Case Else
                    MainForm.StartProgressBar(CType(tsEstimate.TotalMilliseconds, Integer), True)
            End Select

        End Sub

        ''' <summary>
        ''' Handles live data during acquisition. For a Measure acquisition with real data, the
        ''' point index is converted to an X value. Every graph moves its progress line there and
        ''' redraws both traces, and valid PMD values update the running DGD means. The info area
        ''' refreshes for any Measure update. Normalize only reloads the viewer's data, and ModBias
        ''' draws nothing.
        ''' </summary>
        Public Sub EventHandler_NewDataUpdate(ByVal Port1 As Engine.tstObject.structUpdateData, ByVal Port2 As Engine.tstObject.structUpdateData, ByVal eLaserMode As ODACommon.enumLaserMode, ByVal eAcquisitionMode As ODACommon.enumAcquisitionMode)

            Dim DataSize As Long = GC.GetTotalMemory(False) 'for debug

            Select Case eAcquisitionMode
                Case ODACommon.enumAcquisitionMode.Measure
                    If eLaserMode = ODACommon.enumLaserMode.MeasureData Then
                        Dim dWLPlot As Double
                        Dim iPoint As Integer
                        Dim iGraph As Integer

                        Select Case InstServer.MeasState.MeasurementObj.Settings.PortMode
                            Case ODACommon.ePortsEnabled.Both, ODACommon.ePortsEnabled.Port1
                                iPoint = Port1.iIndex
                            Case ODACommon.ePortsEnabled.Port2
                                iPoint = Port2.iIndex
                        End Select

                        ' The index comes from port 1 unless only port 2 is enabled. If the port
                        ' mode matched none of the cases, iPoint keeps its default of 0 and the
                        ' line is drawn at the start of the X range.
                        dWLPlot = GetXValueFromPointIndex(iPoint)

                        For iGraph = 0 To 3
                            m_GraphUI(iGraph).AdvanceTraceProgressLine(dWLPlot)
                            m_GraphUI(iGraph).RefreshPlot(ODACommon.eTraceLetter.A, False, True)
                            m_GraphUI(iGraph).RefreshPlot(ODACommon.eTraceLetter.B, False, True)
                        Next iGraph

                        ' Each port keeps its own count, so points that are invalid on one port do
                        ' not dilute the other port's mean. Example: sum 1.2 over 4 points plus a
                        ' new value of 0.8 gives 2.0 / 5 = 0.4.
                        If Port1.PMD.bValid Then
                            m_DGDPointCount1 += 1
                            m_DGDValueSum1 += Port1.PMD.dData
                            m_DGDMeanValue1 = m_DGDValueSum1 / m_DGDPointCount1
                        End If
                        If Port2.PMD.bValid Then
                            m_DGDPointCount2 += 1
                            m_DGDValueSum2 += Port2.PMD.dData
                            m_DGDMeanValue2 = m_DGDValueSum2 / m_DGDPointCount2
                        End If

                        If ODADisp.AutoscaleDuringMeasurement Then
                            ODADisp(0).Autoscale()
                            ODADisp(1).Autoscale()
                            ODADisp(2).Autoscale()
                            ODADisp(3).Autoscale()
                        End If
                        MainForm.AdvanceProgressBar1Step()


                    ElseIf eLaserMode = ODACommon.enumLaserMode.SensitivitySpoof Then

                        ' Sensitivity data sets the displayed means to NaN but keeps the sums and
                        ' counts, so the next valid point recomputes the mean from them.
                        m_DGDMeanValue1 = Double.NaN
                        m_DGDMeanValue2 = Double.NaN
                    End If
                    MainForm.InfoAreaUpdate()

                Case ODACommon.enumAcquisitionMode.Normalize
                    MainForm.UcNormalizationViewer1.ReloadData(False)
                    If eLaserMode = ODACommon.enumLaserMode.MeasureData Then
                        MainForm.AdvanceProgressBar1Step()
                    End If

                Case ODACommon.enumAcquisitionMode.ModBias
                    'Do not plot data here

            End Select

        End Sub

        ''' <summary>
        ''' Passes the power and drift monitor values of both ports to the port monitor panel in the
        ''' order power 1, power 2, drift 1, drift 2.
        ''' </summary>
        Public Sub EventHandler_NewDataUpdatePortMonitor(ByVal Port1 As Engine.tstObject.structUpdateData, ByVal Port2 As Engine.tstObject.structUpdateData)
            MainForm.UcPortMonitor1.PlotNewData(Port1.PowerMonitor.dData, Port2.PowerMonitor.dData, Port1.DriftMonitor.dData, Port2.DriftMonitor.dData)
        End Sub

        ''' <summary>
        ''' Server status messages go straight to MainForm's status log display with all arguments
        ''' passed through unchanged.
        ''' </summary>
        Public Sub EventHandler_NewStatus(ByVal StatusType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            MainForm.LogStatusToUI(StatusType, Summary, Details, Attention, EventLog)
        End Sub

        ''' <summary>
        ''' Mirrors the server's normalization state in the status row icon.
        ''' </summary>
        Public Sub EventHandler_NormalizationState(ByVal State As NormalizationValidator.eNormalzationState)
            MainForm.ucStatusRow1.SetNormIconState(State)
        End Sub

#End Region

#Region "Measure Data"
        Private Sub DisplayNewDataTrace(ByVal Port As ODACommon.eODAPort, ByVal MeasType As ODACommon.eMeasurementType)
        End Sub

        ''' <summary> called every WL step in a sweep.  only if data is valid</summary>
        ''' <remarks></remarks>
        Private Sub DisplayNewDataPoint(ByVal Port As ODACommon.eODAPort, ByVal MeasType As ODACommon.eMeasurementType)

            If Port = ODACommon.eODAPort.Port1 Then
            ElseIf Port = ODACommon.eODAPort.Port2 Then
            End If

        End Sub
        ''' <summary>
        ''' Hides cursor 1 of each graph's plot control, the sweep line drawn during acquisition, on
        ''' all four graphs whether or not they are visible.
        ''' </summary>
        Private Sub HideSweepIndicator()
            Dim i As Integer
            For i = 0 To 3
                m_GraphUI(i).AxCWGraph1.Cursors.Item(1).Visible = False
            Next i
        End Sub


#End Region

#Region "Utility Functions"
        ''' <summary>
        ''' Converts a point index to an X value. Swept mode divides the span evenly: start 1520,
        ''' stop 1570 and 501 points give a step of 0.1, so index 10 maps to 1521.0. Stepped mode
        ''' uses the configured increment directly, for example 1520 + 0.05 × 10 = 1520.5. Index 0
        ''' gives the start value in both modes.
        ''' </summary>
        Public Function GetXValueFromPointIndex(ByVal PointIndex As Integer) As Double
            Dim WLStart As Double
            Dim WLStop As Double
            Dim WLStep As Double
            Dim TotalPoints As Integer
            WLStart = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStart
            WLStop = InstServer.MeasState.MeasurementObj.Settings.XAxisParams.XAxisStop

            If InstServer.MeasState.MeasurementObj.Settings.DispersionMode = ODACommon.eDispersionMode.Swept Then
                TotalPoints = InstServer.MeasState.MeasurementObj.Settings.Resolution.TracePointsSweptMode
                WLStep = (WLStop - WLStart) / (TotalPoints - 1)
            Else
                WLStep = InstServer.MeasState.MeasurementObj.Settings.Resolution.IncrementSteppedMode
            End If

            GetXValueFromPointIndex = WLStart + WLStep * PointIndex

        End Function
        ''' <summary>
        ''' Builds a readable test name for the status log. During Normalize and ModBias
        ''' acquisitions, a step counter from GetNormStepNumber is appended. Unknown types give
        ''' "Unknown test type". An exception is logged, and the function then returns Nothing.
        ''' </summary>
        Private Function GetStringNameFromTestType(ByVal testType As ODACommon.enumTestType) As String
            Dim buf As String
            Try

                Select Case testType
                    Case ODACommon.enumTestType.GainGD
                        buf = "Absolute Group Delay"
                    Case ODACommon.enumTestType.Monitor
                        buf = "Real Time Port Monitor"
                    Case ODACommon.enumTestType.SweepDGD
                        buf = "Acquiring Stepped Data - GD, Gain/Loss, DGD & PDL"
                    Case ODACommon.enumTestType.Gain
                        buf = "Acquiring Stepped Data - GD & Gain/Loss"
                    Case ODACommon.enumTestType.Sweep
                        buf = "Acquiring Swept Data - GD & Gain/Loss"
                    Case ODACommon.enumTestType.Length
                        buf = "Length Measurement"
                    Case ODACommon.enumTestType.OMOS
                        buf = "Optimizing Optical Modulator"
                    Case ODACommon.enumTestType.LambdaZero
                        buf = "Performing Phase Correction"
                    Case ODACommon.enumTestType.WavelenMeter
                        buf = "Performing Wavelength Correction"
                    Case Else
                        buf = "Unknown test type"
                End Select

                'append the step number during normalization and modulator optimization
                Select Case InstServer.AcquisitionMode
                    Case ODACommon.enumAcquisitionMode.Normalize, ODACommon.enumAcquisitionMode.ModBias

                        buf &= " " & GetNormStepNumber(testType)
                End Select

                Return buf

            Catch e As Exception
                InstServer.LogStatus(EventLogEntryType.Error, "Could not resolve test name", e.ToString, False, True)
            End Try


        End Function

        '====================================
        '= GetNormStepNumber 
        '= Gives the step number if a Norm event is occuring:
        '= Lambda-zero
        '= OSA
        '= PDA-pol
        '= PDA-pdl
        '= Length
        '===================================


        Private Function GetNormStepNumber(ByVal TestType As ODACommon.enumTestType) As String

            ' BracketPastIt is local and starts False on each call. It turns True at the stage
            ' matching TestType, after which later stages still add to num_steps but not to
            ' step_number.
            Dim BracketPastIt As Boolean
            ' Both counters start at 0 on each call. The text is built only in remote mode or when
            ' the normalization viewer is open; otherwise an empty string is returned.
            Dim step_number, num_steps As Integer

            ' Don't display add'l text if Norm viewer not open
            If Not GUIState = eGUIState.Remote And (Not CurrentPanel = PanelName.utilNormViewer) Then Return ""

            ' Norms with no user interface increment the names, but don't display them
            If InstServer.NormState.NormalizationObj.PDAEnabled Then
                ' The first PDA stage counts as a step. An OMOS test stops the count here and also
                ' reloads the normalization viewer.
                num_steps += 1
                If Not BracketPastIt Then
                    step_number += 1
                    If TestType = ODACommon.enumTestType.OMOS Then
                        ' refresh the normalization viewer
                        MainForm.UcNormalizationViewer1.ReloadData(True)
                        BracketPastIt = True
                    End If
                End If
            End If
            ' The wavelength meter stage counts only when the meter is both detected and enabled;
            ' a WavelenMeter test stops the count here.
            If InstServer.MeasState.MeasurementObj.Settings.MWMParams.Detected And InstServer.MeasState.MeasurementObj.Settings.MWMParams.Enabled Then
                num_steps += 1
                If Not BracketPastIt Then
                    step_number += 1
                    If TestType = ODACommon.enumTestType.WavelenMeter Then BracketPastIt = True
                End If
            End If
            ' A second stage counted under the same PDAEnabled condition; it ends the count for a
            ' LambdaZero test.
            If InstServer.NormState.NormalizationObj.PDAEnabled Then
                num_steps += 1
                If Not BracketPastIt Then
                    step_number += 1
                    If TestType = ODACommon.enumTestType.LambdaZero Then BracketPastIt = True
                End If
            End If

            ' Length counts as a stage only when the length mode is Measured.
            If InstServer.MeasState.MeasurementObj.Settings.Length.LengthMode = ODALength.eLengthMode.Measured Then
                num_steps += 1
                If Not BracketPastIt Then
                    step_number += 1
                    If TestType = ODACommon.enumTestType.Length Then BracketPastIt = True
                End If
            End If

            ' The final acquisition stage is always counted; sweep, gain and stepped DGD tests end
            ' the count here.
            num_steps += 1
            If Not BracketPastIt Then

                step_number += 1

                Select Case TestType
                    Case ODACommon.enumTestType.Sweep, ODACommon.enumTestType.Gain, ODACommon.enumTestType.SweepDGD
                        BracketPastIt = True
                End Select

            End If

            ' Example: PDA enabled, meter detected and enabled, length Specified, LambdaZero test.
            ' Stages 1, 2 and 3 are counted with the bracket set at 3, and the final stage raises
            ' the total to 4, giving "(Step 3 of 4)".
            Return "(Step " & step_number.ToString & " of " & num_steps.ToString & ")"

        End Function
#End Region

#Region "Help"

        ''' <summary>
        ''' Help is offered only while the engine is idle. The confirmation box runs in tab-space
        ''' mode, which the Finally ends in every case. Yes asks the shell to open the help document
        ''' with its associated application. Any exception, including a missing file, is logged as
        ''' help not found. When the engine is busy, a warning is logged instead.
        ''' </summary>
        Private Sub OpenExternalHelpDoc()
            If InstServer.EngineState = ODACommon.enumEngineState.Idle Then
                Dim helpfile As String = AppInitialPath & "\help\function_reference.pdf"

                Try
                    FrontPanelBeginTabSpaceMode()
                    Dim answ As MsgBoxResult
                    answ = MsgBox("The help document requires an external application that cannot be controlled with the front panel buttons.  A mouse must be connected to use help." & vbNewLine & vbNewLine & "Do you wish to proceed?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "External Help")

                    If answ = MsgBoxResult.Yes Then
                        System.Diagnostics.Process.Start(helpfile)
                    End If
                Catch
                    InstServer.LogStatus(EventLogEntryType.Error, "Help document was not found", "The file was deleted or moved from it's original location: " & helpfile, True, False)
                Finally
                    FrontPanelEndTabSpaceMode()
                End Try
            Else
                Dim objectname As String = "Help"

                InstServer.LogStatus(EventLogEntryType.Warning, objectname & " button is disabled until the intsrument is idle.", "The " & objectname & " button is inacessible while the instrument is initializing or measuring.", False, False)

            End If
        End Sub

        ''' <summary>
        ''' Logs a warning without attention that names the ignored key, with the reason appended to
        ''' the summary. FPFullScreenPanelHandleKeyPress uses it when Close is pressed while the
        ''' engine is busy.
        ''' </summary>
        Private Sub AnnounceButtonIgnored(ByVal fpbutton As KeyCodes.FPKEY, Optional ByVal strReason As String = "")

            InstServer.LogStatus(EventLogEntryType.Warning, "Front panel button is disabled " & strReason, fpbutton.ToString, False, False)

        End Sub

#End Region

        ''' <summary>
        ''' Plain storage; the link-label path in FPAnyPanelHandleKeyPress writes ".log" to it.
        ''' </summary>
        Public Property FileTypeSuffixWhenExportPanelOpens() As String
            Get
                Return m_FileTypeSuffixWhenExportPanelOpens
            End Get
            Set(ByVal Value As String)
                m_FileTypeSuffixWhenExportPanelOpens = Value
            End Set
        End Property

    End Class
End Namespace
