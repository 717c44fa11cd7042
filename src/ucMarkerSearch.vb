' Implements a marker search panel that finds the local peaks or pits of the active trace and
' moves the selected marker between them. UpdateExtremeLists drives the search. It reads the
' trace's Y data and builds an X axis from the measurement's start and increment through
' GetTraceData, then runs FindExtremePoints with the stored excursion. It caches the hits twice,
' once in trace order and once sorted by Y value. The arrow buttons step the marker to the nearest
' cached extreme left of, right of, above or below its current coordinate, while the outer buttons
' jump to the first, last, highest or lowest one. The cached arrays and bSearchDisabled are shared
' state and must be rebuilt whenever the trace data, search mode or excursion changes;
' SettingsLoad and the mode and excursion handlers each call UpdateExtremeLists to do so.
Imports Agilent.RALVITRA.Ag86038x.UserInterface
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects

Namespace Global.Agilent.RALVITRA.Ag86038x.UserInterface
Public Class ucMarkerSearch
    Inherits ODAPanel
    ''' <summary>
    ''' Set by SetNumericLimits while it reconfigures AxNumExcursion, so that
    ''' AxNumExcursion_ValueChanged ignores those changes instead of writing them to the trace.
    ''' </summary>
    Private bInitializationInProgress As Boolean
    ''' <summary>
    ''' One extreme found in the trace: its index into the trace arrays plus its X and Y values.
    ''' CompareTo orders points by YValue alone, and Array.Sort uses it to build m_VerticalPoints;
    ''' ties compare equal, so two extremes with the same Y may end up in either order.
    ''' </summary>
    Private Structure TracePoint
        Implements IComparable
        Public PointIndex As Integer
        Public XValue As Double
        Public YValue As Double
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Try
                Dim CompareObj As ucMarkerSearch.TracePoint = CType(obj, ucMarkerSearch.TracePoint)
                ' If either YValue is NaN, none of the three cases matches and the function falls
                ' through to its default return of 0, so a NaN point compares equal to everything.
                Select Case Me.YValue
                    Case Is < CompareObj.YValue
                        Return -1
                    Case Is > CompareObj.YValue
                        Return 1
                    Case Is = CompareObj.YValue
                        Return 0
                End Select
            Catch ex As Exception
                ' An argument that is not a TracePoint fails the CType and is rethrown as an
                ' ApplicationException.
                Throw New ApplicationException("Can't compare a TracePoint a different data type")
            End Try
        End Function
        Public Overrides Function ToString() As String
            ' Used by DisplayTable, giving text of the form "index = (x, y)".
            Return PointIndex & " = (" & XValue & ", " & YValue & ")"
        End Function
    End Structure

    ''' <summary>
    ''' Only used for the text of the "No Peaks/Pits exist" message and returned by
    ''' GetCurrentExtremeType; the actual peak or pit choice reaches FindExtremePoints through the
    ''' sign of the excursion.
    ''' </summary>
    Private Enum eExtremeType As Integer
        Pit = 0
        Peak = 1
    End Enum
    ''' <summary>
    ''' Up and Down step through extremes by Y value, Left and Right by position along the trace.
    ''' </summary>
    Private Enum eSearchDirection As Integer
        Up = 0
        Down
        Left
        Right
    End Enum
    ''' <summary>
    ''' States of FindExtremePoints. SeekReference tracks the lowest point since the last confirmed
    ''' peak, and SeekExtreme checks whether the current point has risen at least one excursion
    ''' above it. QualifyExtreme follows the candidate upward until the data falls one excursion
    ''' below its highest value.
    ''' </summary>
    Private Enum eSearchStage As Integer
        SeekReference = 0
        SeekExtreme = 1
        QualifyExtreme = 2
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Same extremes as m_HorizontalPoints, sorted ascending by YValue; element 0 is the lowest
    ''' extreme and the last element is the highest.
    ''' </summary>
    Private m_VerticalPoints As TracePoint()
    ''' <summary>
    ''' Extremes in the order FindExtremePoints found them, that is by ascending point index; both
    ''' arrays always have the same length because one is a sorted clone of the other.
    ''' </summary>
    Private m_HorizontalPoints As TracePoint()
    ''' <summary>
    ''' Y values of the active trace as returned by the graph, and the X value GetTraceData computes
    ''' for each index; both are indexed by TracePoint.PointIndex.
    ''' </summary>
    Private m_TraceDataY() As Double
    Private m_TraceDataX() As Double
    ''' <summary>
    ''' True when the last GetTraceData call failed; both marker move routines then log a warning
    ''' and return without touching the marker.
    ''' </summary>
    Private bSearchDisabled As Boolean

    Private Sub ucMarkerSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Title = "Marker Search"
            ' Returning in design mode keeps the designer from running the item and link setup
            ' below.
            If Me.DesignMode Then Return
            ' The item order matters: GetCurrentMarkerName and GetCurrentExtremeType map
            ' SelectedIndex 0 and 1 to Marker 1/Marker 2 and Peak/Pit. DropDownList restricts the
            ' choice to these strings, which the SelectedIndexChanged handlers compare against.
            cmbActiveMarker.Items.Clear()
            cmbActiveMarker.Items.Add("Marker 1")
            cmbActiveMarker.Items.Add("Marker 2")
            cmbActiveMarker.DropDownStyle = ComboBoxStyle.DropDownList
            cmbExtremeType.Items.Clear()
            cmbExtremeType.Items.Add("Peak")
            cmbExtremeType.Items.Add("Pit")
            cmbExtremeType.DropDownStyle = ComboBoxStyle.DropDownList

            'Initialization routine for setting up the links.
            InitializeLinkLabels()

            AddFrontPanelNavigation()
        Catch ex As Exception
            SendErrorToUI(ex.ToString, EventLogEntryType.Error, True)
        End Try
    End Sub
    ''' <summary>
    ''' Brings the controls in line with the active trace each time the panel is loaded, then
    ''' rebuilds the extreme lists.
    ''' </summary>
    Public Overrides Sub SettingsLoad(Optional ByVal FocusOnDefaultItem As Boolean = True)
        Try
            MyBase.SettingsLoad(True)
            If FocusOnDefaultItem Then btnRight.Focus()


            ' Setting SelectedItem raises SelectedIndexChanged when the selection changes, so
            ' these assignments also write the same value back to the trace, and the Peak/Pit one
            ' also runs UpdateExtremeLists.
            Select Case ODADisp.ActiveTrace.MarkerActive
                Case ODATrace.eMarkerName.Marker1
                    cmbActiveMarker.SelectedItem = "Marker 1"
                Case ODATrace.eMarkerName.Marker2
                    cmbActiveMarker.SelectedItem = "Marker 2"
            End Select

            Select Case ODADisp.ActiveTrace.MarkerSearchMode
                Case ODATrace.eMarkerSearchMode.Peak
                    cmbExtremeType.SelectedItem = "Peak"
                Case ODATrace.eMarkerSearchMode.Pit
                    cmbExtremeType.SelectedItem = "Pit"
            End Select
            ' A search moves a marker by point index, so a trace with markers off is switched to
            ' the default markers and the graph's markers are refreshed.
            If ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.Off Then
                ODADisp.ActiveTrace.MarkerMode = ODATrace.eMarkerMode.DefaultMarkers
                ODADisp.ActiveGraph.UpdateMarkers(False)
            End If
            SetNumericLimits()
            ' This runs after SetNumericLimits has cleared bInitializationInProgress, so a
            ' ValueChanged raised here goes through the handler and stores the excursion back on
            ' the trace.
            AxNumExcursion.Value = ODADisp.ActiveTrace.MarkerSearchExcursion
            ' Replaces the step of 1 set by SetNumericLimits with one that depends on the
            ' measurement type.
            AxNumExcursion.IncDecValue = GetExcursionIncDecValue(ODADisp.ActiveTrace.MeasurementType)
            lblExcursionUnits.Text = ODADisp.ActiveTrace.GetLabelSection(ODATrace.eLabelSection.Units)
            ' Called unconditionally so the cached extremes match the current trace even if no
            ' handler above fired.
            UpdateExtremeLists()
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, lblTitle.Text & " Panel failed to load values from the instrument server.", ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Limits excursion entry to 0.0001 through 10000000. A pit search needs no negative value here
    ''' because UpdateExtremeLists applies the sign.
    ''' </summary>
    Private Sub SetNumericLimits()
        bInitializationInProgress = True
        AxNumExcursion.RangeChecking = True
        AxNumExcursion.Maximum = 10000000
        AxNumExcursion.Minimum = 0.0001
        AxNumExcursion.IncDecValue = 1
        bInitializationInProgress = False
    End Sub

    ''' <summary>
    ''' Registers the neighbours of each control for front panel navigation. The four top buttons
    ''' and the four lower buttons each form a row whose end entries point at each other, so moving
    ''' past either end wraps. The combos, excursion field, links and Close button form a chain with
    ''' Nothing in the last two slots, ending at btnClose, which leads back to btnRight.
    ''' </summary>
    Private Sub AddFrontPanelNavigation()
        DefineNeighbors(btnFirst, btnClose, btnMin, btnLast, btnLeft)
        DefineNeighbors(btnLeft, btnClose, btnDown, btnFirst, btnRight)
        DefineNeighbors(btnRight, btnClose, btnUp, btnLeft, btnLast)
        DefineNeighbors(btnLast, btnClose, btnMax, btnRight, btnFirst)

        DefineNeighbors(btnMin, btnFirst, cmbExtremeType, btnMax, btnDown)
        DefineNeighbors(btnDown, btnLeft, cmbExtremeType, btnMin, btnUp)
        DefineNeighbors(btnUp, btnRight, cmbExtremeType, btnDown, btnMax)
        DefineNeighbors(btnMax, btnLast, cmbExtremeType, btnUp, btnMin)

        DefineNeighbors(cmbExtremeType, btnUp, cmbActiveMarker, Nothing, Nothing)
        DefineNeighbors(cmbActiveMarker, cmbExtremeType, AxNumExcursion, Nothing, Nothing)
        DefineNeighbors(AxNumExcursion, cmbActiveMarker, lnkSetup, Nothing, Nothing)
        DefineNeighbors(lnkSetup, AxNumExcursion, lnkfunction, Nothing, Nothing)
        DefineNeighbors(lnkfunction, lnkSetup, btnClose, Nothing, Nothing)
        DefineNeighbors(btnClose, lnkfunction, btnRight, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Step size for the excursion arrows per measurement type; a type not listed falls out of the
    ''' Select and returns the Double default of 0.
    ''' </summary>
    Private Function GetExcursionIncDecValue(ByVal MeasType As eMeasurementType) As Double
        Select Case MeasType
            Case eMeasurementType.RTDchrom
                Return 10
            Case eMeasurementType.RTDvrelpl
                Return 0.1
            Case eMeasurementType.RTDdchrom
                Return 10
            Case eMeasurementType.RTDthrupol
                Return 1
            Case eMeasurementType.RTDrelpol
                Return 1
            Case eMeasurementType.RTDrelpower
                Return 0.01
            Case eMeasurementType.RTDspectrum
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Returns the first non-NaN value, or NaN when every element is NaN or the array is empty
    ''' (UBound is then -1 and the loop does not run).
    ''' </summary>
    Private Function FindFirstValidElement(ByVal Data() As Double) As Double
        Dim i As Integer
        For i = 0 To UBound(Data)
            If Not Double.IsNaN(Data(i)) Then
                Return Data(i)
            End If
        Next
        Return Double.NaN
    End Function
    ''' <summary>
    ''' Returns the indexes of peaks that rise at least Excursion above the lowest point before them
    ''' and then fall at least Excursion below their own highest value; a negative Excursion
    ''' searches for pits. Example with data 0, 1, 5, 3, 1, 4 and excursion 3: point 2 (5) reaches 0
    ''' + 3 and becomes the candidate, and point 3 (3) is not below 5 - 3 = 2. Point 4 (1) is, so
    ''' index 2 is added. The final rise to 4 is never qualified and is not returned.
    ''' </summary>
    Private Function FindExtremePoints(ByVal TraceData() As Double, ByVal Excursion As Double) As ArrayList
        Dim ExtremePointIndexes As New ArrayList
        Dim eSearchMode As eSearchStage = eSearchStage.SeekReference
        Dim PointIndex As Integer = 0
        Dim ReferenceIndex As Integer = 0
        Dim ExtremeIndex As Integer = 0
        Dim Point As Double
        Dim Reference As Double
        Dim ExtremeValue As Double

        ' An empty trace returns an empty list before any indexing.
        If TraceData.Length = 0 Then
            Return ExtremePointIndexes
        End If
        Try
            ' A zero excursion is only logged and the search still runs: any point not below the
            ' reference becomes a candidate, and the first drop confirms it.
            If Excursion = 0 Then InstServer.LogStatus("Marker Search: Error - Excursion value cannot be zero", EventLogEntryType.Error)
            If Excursion < 0 Then 'this algorithm only works when searching for peaks, so invert data set to search for pits
                ' The data is cloned before negation so the caller's m_TraceDataY, later read for
                ' Y values, is not altered. Negating turns each pit into a peak at the same index;
                ' for example, excursion -3 on 2, -4, 1 becomes excursion 3 on -2, 4, -1.
                TraceData = CType(TraceData.Clone, Double())
                Dim n As Integer
                For n = 0 To TraceData.Length - 1
                    TraceData(n) = -TraceData(n)
                Next
                Excursion = -Excursion
            End If
            ' If every value is NaN, the reference is NaN, every comparison below is false and no
            ' index is added.
            Reference = FindFirstValidElement(TraceData)
            ExtremeValue = Reference
            ' The loop stops once PointIndex reaches the last element. Only SeekReference and
            ' QualifyExtreme advance PointIndex; SeekExtreme re-tests the point just read, so each
            ' point after the first is read exactly once.
            Do While PointIndex < TraceData.Length - 1
                Select Case eSearchMode
                    Case eSearchStage.SeekReference
                        PointIndex += 1
                        Point = TraceData(PointIndex)
                        ' A lower point moves the reference down, so the reference is the minimum
                        ' seen since the start or since the last confirmed peak.
                        If Point < Reference Then
                            ReferenceIndex = PointIndex
                            Reference = Point
                            eSearchMode = eSearchStage.SeekReference
                        Else
                            eSearchMode = eSearchStage.SeekExtreme
                        End If
                    Case eSearchStage.SeekExtreme
                        ' Point still holds the value read in SeekReference; a rise of at least
                        ' Excursion above the reference makes it the candidate.
                        If Point >= Reference + Excursion Then
                            ExtremeIndex = PointIndex
                            ExtremeValue = TraceData(PointIndex)
                            eSearchMode = eSearchStage.QualifyExtreme
                        Else
                            eSearchMode = eSearchStage.SeekReference
                        End If
                    Case eSearchStage.QualifyExtreme
                        PointIndex += 1
                        Point = TraceData(PointIndex)
                        ' Higher or equal points move the candidate forward, so a flat top ends up
                        ' at its last index.
                        If Point >= ExtremeValue Then
                            ExtremeIndex = PointIndex
                            ExtremeValue = Point
                            eSearchMode = eSearchStage.QualifyExtreme
                        ElseIf Point <= ExtremeValue - Excursion Then
                            ExtremePointIndexes.Add(ExtremeIndex)
                            ReferenceIndex = PointIndex
                            Reference = Point
                            eSearchMode = eSearchStage.SeekReference
                        Else
                            eSearchMode = eSearchStage.QualifyExtreme
                        End If
                End Select
            Loop
            Return ExtremePointIndexes
        Catch ex As Exception
            ' After logging, the function ends without a Return statement, so its result is
            ' Nothing.
            InstServer.LogStatus("Marker Search Error: " & ex.ToString, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' Any item other than "Marker 1" selects Marker 2. The choice is stored on the trace, while
    ''' the search buttons read it from the combo through GetCurrentMarkerName.
    ''' </summary>
    Private Sub cmbActiveMarker_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbActiveMarker.SelectedIndexChanged
        If cmbActiveMarker.SelectedItem = "Marker 1" Then
            ODADisp.ActiveTrace.MarkerActive = ODATrace.eMarkerName.Marker1
        Else
            ODADisp.ActiveTrace.MarkerActive = ODATrace.eMarkerName.Marker2
        End If
    End Sub

    ''' <summary>
    ''' Switching between Peak and Pit flips the sign of the excursion used by UpdateExtremeLists,
    ''' so the cached extremes are rebuilt immediately.
    ''' </summary>
    Private Sub cmbExtremeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExtremeType.SelectedIndexChanged
        Select Case cmbExtremeType.SelectedItem
            Case "Peak"
                ODADisp.ActiveTrace.MarkerSearchMode = ODATrace.eMarkerSearchMode.Peak
            Case "Pit"
                ODADisp.ActiveTrace.MarkerSearchMode = ODATrace.eMarkerSearchMode.Pit
        End Select
        UpdateExtremeLists()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        closePanel()
    End Sub
    ''' <summary>
    ''' Rebuilds m_HorizontalPoints and m_VerticalPoints from the current trace, search mode and
    ''' excursion. If GetTraceData throws, the old arrays are left as they are and bSearchDisabled
    ''' blocks the search buttons until a later call succeeds.
    ''' </summary>
    Private Sub UpdateExtremeLists()
        Try
            Try
                GetTraceData()
                bSearchDisabled = False
            Catch ex As Exception
                bSearchDisabled = True
                InstServer.LogStatus(EventLogEntryType.Warning, "Cannot perform marker search because no data exists.", "Ensure that the selected trace contains data.", True, False)
                Exit Sub
            End Try
            Dim Excursion As Double = ODADisp.ActiveTrace.MarkerSearchExcursion
            ' A pit search passes a negative excursion, which FindExtremePoints handles by
            ' negating the data; for example, an excursion of 3 in Pit mode becomes -3.
            If ODADisp.ActiveTrace.MarkerSearchMode = ODATrace.eMarkerSearchMode.Pit Then Excursion = -Excursion
            Dim ExtremeList As New ArrayList 'list of indexes
            ExtremeList = FindExtremePoints(m_TraceDataY, Excursion)
            ' With no extremes the upper bound is -1, which ReDim turns into an empty array, so
            ' the searches find nothing rather than points from an earlier trace.
            ReDim m_HorizontalPoints(ExtremeList.Count - 1)
            Dim n As Integer
            Dim PointIndex As Integer
            For n = 0 To ExtremeList.Count - 1
                PointIndex = CInt(ExtremeList(n))
                m_HorizontalPoints(n).PointIndex = PointIndex
                ' X and Y come from the trace arrays as stored, not the negated copy, so pit
                ' points keep their true values.
                m_HorizontalPoints(n).XValue = m_TraceDataX(PointIndex)
                m_HorizontalPoints(n).YValue = m_TraceDataY(PointIndex)
            Next
            ' The clone leaves m_HorizontalPoints in trace order while the copy is sorted by
            ' YValue through TracePoint.CompareTo.
            m_VerticalPoints = CType(m_HorizontalPoints.Clone, TracePoint())
            Array.Sort(m_VerticalPoints)
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error finding extreme points", Me.Name & ": " & ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Fills m_TraceDataY from the graph's data for the active trace and builds m_TraceDataX as
    ''' evenly spaced values from the measurement's XStart and XIncrement; XStop is only written to
    ''' the console. A missing Y array throws ApplicationException, which UpdateExtremeLists turns
    ''' into bSearchDisabled.
    ''' </summary>
    Private Sub GetTraceData()
        m_TraceDataY = ODADisp.ActiveGraph.MyUIGraph.GetDataForGraph(ODADisp.ActiveTrace.TraceLetter)
        If m_TraceDataY Is Nothing Then Throw New ApplicationException("No trace data exists.")
        Dim XStart As Double = CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStart
        Dim XStop As Double = CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XStop
        Dim XIncrement As Double = CType(InstServer.MeasState.MeasurementObj.Results, ODABaseResults).XIncrement
        ReDim m_TraceDataX(m_TraceDataY.Length - 1)
        ' For RTDchrom the X values shift by half an increment; for example, XStart 100 and
        ' XIncrement 2 give 101, 103, 105 instead of 100, 102, 104.
        If ODADisp.ActiveTrace.MeasurementType = eMeasurementType.RTDchrom Then XStart += XIncrement / 2
        Dim n As Integer
        For n = 0 To m_TraceDataY.Length - 1
            m_TraceDataX(n) = XStart + (n * XIncrement)
        Next
        Console.WriteLine(XStart & " - " & XStop & " - " & XIncrement)

    End Sub
    ''' <summary>
    ''' Writes each trace-order extreme beside the Y-order extreme at the same array position to the
    ''' console; it relies on both arrays having equal length.
    ''' </summary>
    Private Sub DisplayTable()
        Dim sb As New Text.StringBuilder
        Dim n As Integer
        For n = 0 To m_HorizontalPoints.Length - 1
            sb.Append(n & ": " & m_HorizontalPoints(n).ToString & vbTab & m_VerticalPoints(n).ToString & vbCrLf)
        Next
        Console.WriteLine(sb)
    End Sub
    Private Sub AxNumExcursion_ValueChanged(ByVal sender As Object, ByVal e As AxCWUIControlsLib._DCWNumEditEvents_ValueChangedEvent) Handles AxNumExcursion.ValueChanged
        ' Changes made by SetNumericLimits are ignored; user changes are stored on the trace and
        ' the extremes are recomputed with the new excursion.
        If bInitializationInProgress Then Return
        ODADisp.ActiveTrace.MarkerSearchExcursion = CType(e.value, Double)
        UpdateExtremeLists()
    End Sub

    Private Sub lnkSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Go to the Single Marker Setup panel.
        closePanel()
        UIManager.CurrentPanel = DisplayUI.PanelName.dispMarkerSetup
    End Sub

    Private Sub lnkFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Go to the Single Marker Function panel.
        closePanel()
        UIManager.CurrentPanel = DisplayUI.PanelName.dispMarkerFunction
    End Sub

    ''' <summary>
    ''' Up and Down jump to the highest and lowest cached extreme, and btnFirst and btnLast jump to
    ''' the first and last in trace order; the marker's current position plays no part.
    ''' </summary>
    Private Sub btnMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMax.Click
        'Move the marker to the absolute extreme in the up direction.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        MarkerToAbsoluteExtreme(ucMarkerSearch.eSearchDirection.Up, ExtremeType, CurrentMarkerName)
    End Sub
    Private Sub btnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMin.Click
        'Move the marker to the absolute extreme in the down direction.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        MarkerToAbsoluteExtreme(ucMarkerSearch.eSearchDirection.Down, ExtremeType, CurrentMarkerName)
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        'Move the marker to the absolute extreme in the left direction.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        MarkerToAbsoluteExtreme(ucMarkerSearch.eSearchDirection.Left, ExtremeType, CurrentMarkerName)
    End Sub
    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        'Move the marker to the absolute extreme in the right direction.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        MarkerToAbsoluteExtreme(ucMarkerSearch.eSearchDirection.Right, ExtremeType, CurrentMarkerName)
    End Sub

    ''' <summary>
    ''' The arrow buttons move to the nearest cached extreme beyond the marker's current coordinate
    ''' in the chosen direction.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        'Move the marker to the next extreme.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        Dim CurrentPointIndex As Integer = GetPointIndexFromMarker(CurrentMarkerName)
        MarkerToLocalExtreme(ucMarkerSearch.eSearchDirection.Up, ExtremeType, CurrentMarkerName, CurrentPointIndex)
    End Sub
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        'Move the marker to the next extreme.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        Dim CurrentPointIndex As Integer = GetPointIndexFromMarker(CurrentMarkerName)
        MarkerToLocalExtreme(ucMarkerSearch.eSearchDirection.Down, ExtremeType, CurrentMarkerName, CurrentPointIndex)
    End Sub
    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        'Move the marker to the next extreme.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        Dim CurrentPointIndex As Integer = GetPointIndexFromMarker(CurrentMarkerName)
        MarkerToLocalExtreme(ucMarkerSearch.eSearchDirection.Left, ExtremeType, CurrentMarkerName, CurrentPointIndex)
    End Sub
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        'Move the marker to the next extreme.
        Dim ExtremeType As ucMarkerSearch.eExtremeType = GetCurrentExtremeType()
        Dim CurrentMarkerName As ODATrace.eMarkerName = GetCurrentMarkerName()
        Dim CurrentPointIndex As Integer = GetPointIndexFromMarker(CurrentMarkerName)
        MarkerToLocalExtreme(ucMarkerSearch.eSearchDirection.Right, ExtremeType, CurrentMarkerName, CurrentPointIndex)
    End Sub

    ''' <summary>
    ''' Takes the first index TestPoint accepts. TestPoint walks the sorted arrays outward from the
    ''' marker's side, so that first hit is the nearest extreme in the direction. The marker is
    ''' moved by point index through SetMarkerPointIndex; if nothing qualifies, an information
    ''' message names the direction.
    ''' </summary>
    Private Sub MarkerToLocalExtreme(ByVal SearchDirection As ucMarkerSearch.eSearchDirection, ByVal ExtremeType As ucMarkerSearch.eExtremeType, ByVal MarkerName As ODATrace.eMarkerName, ByVal CurrentPointIndex As Integer)
        If bSearchDisabled Then
            InstServer.LogStatus(EventLogEntryType.Warning, "Cannot search because the selected trace has no data", "", True, False)
            Return
        End If
        Dim bHorizontal As Boolean
        Dim bIncreasing As Boolean
        Select Case SearchDirection
            Case eSearchDirection.Up
                bIncreasing = True
                bHorizontal = False
            Case eSearchDirection.Down
                bIncreasing = False
                bHorizontal = False
            Case eSearchDirection.Left
                bIncreasing = False
                bHorizontal = True
            Case eSearchDirection.Right
                bIncreasing = True
                bHorizontal = True
        End Select

        Dim MyCol() As TracePoint
        If bHorizontal Then
            MyCol = m_HorizontalPoints
        Else
            MyCol = m_VerticalPoints
        End If
        Dim i As Integer
        Dim NewIndex As Integer = -1 'assume failure
        Dim MarkerCoordinate As Double
        If SearchDirection = eSearchDirection.Down Or SearchDirection = eSearchDirection.Up Then
            MarkerCoordinate = GetMarkerYPosition(MarkerName)
        Else
            MarkerCoordinate = GetMarkerXPosition(MarkerName)
        End If

        ' Both cached arrays have the same length, so either one bounds the loop.
        Dim Length As Integer = MyCol.Length
        For i = 0 To Length - 1
            NewIndex = TestPoint(i, SearchDirection, MarkerName)
            If NewIndex >= 0 Then Exit For 'a point has been found
        Next
        If NewIndex >= 0 Then 'if a search succeeds we have already excluded the ends.
            Console.WriteLine("New Point: " & NewIndex)
            ODADisp.ActiveTrace.SetMarkerPointIndex(MarkerName, NewIndex)
        Else
            InstServer.LogStatus(EventLogEntryType.Information, "No point was found in the direction: " & SearchDirection.ToString, "", True, False)
        End If

    End Sub

    ''' <summary>
    ''' Tests the i-th candidate counted from the marker's side of the relevant sorted array. It
    ''' returns that candidate's point index if the candidate lies beyond the marker by more than
    ''' the tolerance, otherwise -1. Up and Right walk forward through the array and Down and Left
    ''' walk backward, so i = 0 is the candidate at the marker's end.
    ''' </summary>
    Private Function TestPoint(ByVal i As Integer, ByVal SearchDirection As ucMarkerSearch.eSearchDirection, ByVal MarkerName As ODATrace.eMarkerName) As Integer
        Dim NewIndex As Integer = -1
        ' The tolerance keeps the extreme the marker already sits on from matching itself.
        Const ToleranceX As Double = 0.00005
        Const ToleranceY As Double = 0.00005
        Dim Length As Integer = m_HorizontalPoints.Length
        Dim PosIndex As Integer
        Dim NewPoint As Double
        Dim NewPointIndex As Integer
        Dim MarkerPosition As Double
        Select Case SearchDirection
            Case eSearchDirection.Up
                PosIndex = i
                MarkerPosition = GetMarkerYPosition(MarkerName)
                NewPoint = m_VerticalPoints(PosIndex).YValue
                NewPointIndex = m_VerticalPoints(PosIndex).PointIndex
                If NewPoint > ToleranceY + MarkerPosition Then
                    NewIndex = NewPointIndex
                End If
            Case eSearchDirection.Down
                PosIndex = Length - 1 - i
                MarkerPosition = GetMarkerYPosition(MarkerName)
                NewPoint = m_VerticalPoints(PosIndex).YValue
                NewPointIndex = m_VerticalPoints(PosIndex).PointIndex
                If NewPoint < -ToleranceY + MarkerPosition Then NewIndex = NewPointIndex
            Case eSearchDirection.Left
                ' Example: extremes at X 1, 3 and 5 with the marker at 3. For Left, i = 0 and 1
                ' test X 5 and 3, neither below 2.99995, and i = 2 returns the point at X 1. Right
                ' returns the point at X 5 the same way.
                PosIndex = Length - 1 - i
                MarkerPosition = GetMarkerXPosition(MarkerName)
                NewPoint = m_HorizontalPoints(PosIndex).XValue
                NewPointIndex = m_HorizontalPoints(PosIndex).PointIndex
                If NewPoint < -ToleranceX + MarkerPosition Then NewIndex = NewPointIndex
            Case eSearchDirection.Right
                PosIndex = i
                MarkerPosition = GetMarkerXPosition(MarkerName)
                NewPoint = m_HorizontalPoints(PosIndex).XValue
                NewPointIndex = m_HorizontalPoints(PosIndex).PointIndex
                If NewPoint > ToleranceX + MarkerPosition Then
                    NewIndex = NewPointIndex
                End If
        End Select
        Return NewIndex
    End Function

    ''' <summary>
    ''' Picks an end of the relevant cached array: the last vertical point has the highest Y and the
    ''' first the lowest, while the horizontal ends are the first and last extremes along the trace.
    ''' </summary>
    Private Sub MarkerToAbsoluteExtreme(ByVal SearchDirection As ucMarkerSearch.eSearchDirection, ByVal ExtremeType As ucMarkerSearch.eExtremeType, ByVal MarkerName As ODATrace.eMarkerName)
        If bSearchDisabled Then
            InstServer.LogStatus(EventLogEntryType.Warning, "Cannot search because the selected trace has no data", "", True, False)
            Return
        End If
        Dim NewPointIndex As Integer = -1
        Dim Length As Integer = m_HorizontalPoints.Length
        ' With no extremes, Length - 1 is -1 and the index throws; the exception is swallowed, so
        ' NewPointIndex stays -1.
        Try
            Select Case SearchDirection
                Case eSearchDirection.Up
                    NewPointIndex = m_VerticalPoints(Length - 1).PointIndex
                Case eSearchDirection.Down
                    NewPointIndex = m_VerticalPoints(0).PointIndex
                Case eSearchDirection.Left
                    NewPointIndex = m_HorizontalPoints(0).PointIndex
                Case eSearchDirection.Right
                    NewPointIndex = m_HorizontalPoints(Length - 1).PointIndex
            End Select
        Catch ex As Exception
            'do nothing
        End Try

        ' Any index below 1, including that -1, gives the information message and leaves the
        ' marker where it is.
        If NewPointIndex < 1 Then
            InstServer.LogStatus(EventLogEntryType.Information, "No " & ExtremeType.ToString & "s exist in this trace that satisfy the specified excursion", "", True, False)
        Else
            ODADisp.ActiveTrace.SetMarkerPointIndex(MarkerName, NewPointIndex)
        End If
    End Sub
    ''' <summary>
    ''' Maps the combo position set up in ucMarkerSearch_Load: 0 is Peak and 1 is Pit. With no
    ''' selection neither case matches, and the enum default 0, which is Pit, is returned.
    ''' </summary>
    Private Function GetCurrentExtremeType() As ucMarkerSearch.eExtremeType
        Select Case cmbExtremeType.SelectedIndex
            Case 0
                Return eExtremeType.Peak
            Case 1
                Return eExtremeType.Pit
        End Select
    End Function
    ''' <summary>
    ''' Same positional mapping for the marker combo: 0 is Marker 1 and 1 is Marker 2.
    ''' </summary>
    Private Function GetCurrentMarkerName() As ODATrace.eMarkerName
        Select Case cmbActiveMarker.SelectedIndex
            Case 0
                Return ODATrace.eMarkerName.Marker1
            Case 1
                Return ODATrace.eMarkerName.Marker2
        End Select
    End Function
    Private Function GetPointIndexFromMarker(ByVal MarkerName As ODATrace.eMarkerName) As Integer
        Dim Trace As ODACommon.eTraceLetter = ODADisp.ActiveTrace.TraceLetter
        Return ODADisp.ActiveGraph.GetMarkerPointIndex(Trace, MarkerName)
    End Function
    ''' <summary>
    ''' The X and Y coordinates returned by these two functions are what TestPoint compares with
    ''' each extreme's cached XValue and YValue.
    ''' </summary>
    Private Function GetMarkerXPosition(ByVal MarkerName As ODATrace.eMarkerName) As Double
        Select Case MarkerName
            Case ODATrace.eMarkerName.Marker1
                Return ODADisp.ActiveTrace.Marker1X
            Case ODATrace.eMarkerName.Marker2
                Return ODADisp.ActiveTrace.Marker2X
        End Select
    End Function
    Private Function GetMarkerYPosition(ByVal MarkerName As ODATrace.eMarkerName) As Double
        Select Case MarkerName
            Case ODATrace.eMarkerName.Marker1
                Return ODADisp.ActiveTrace.Marker1Y
            Case ODATrace.eMarkerName.Marker2
                Return ODADisp.ActiveTrace.Marker2Y
        End Select
    End Function

    'Event handler for clicking any links.
    Private Sub lnkAny_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkfunction.LinkClicked, lnkSetup.LinkClicked
        Try
            'Changes the panel to the destination associated with the link label that was clicked.
            UIManager.CurrentPanel = DisplayUI.PanelName.noPanel
            UIManager.CurrentPanel = GetDestinationPanelFromLinkLabel(CType(sender, LinkLabel))
        Catch ex As Exception
            InstServer.LogStatus(EventLogEntryType.Error, "Error following link", ex.ToString(), True, True)
        End Try
    End Sub

    'Initialization routine for setting up the links.
    Private Sub InitializeLinkLabels()
        ' Each link gets one Link covering its whole text, with the destination PanelName as the
        ' link data.
        Dim ID As DisplayUI.PanelName
        ID = DisplayUI.PanelName.dispMarkerSetup
        lnkSetup.Links.Add(0, lnkSetup.Text.Length, ID)

        ID = DisplayUI.PanelName.dispMarkerFunction
        lnkfunction.Links.Add(0, lnkfunction.Text.Length, ID)

    End Sub

End Class
End Namespace
