' Stand-in for the object model of the vendor graph ActiveX control (CWUIControlsLib): axes, plots,
' cursors, annotations, images and their collections. All collections are 1-based.
Imports System.Collections.Generic
Imports System.Drawing

Namespace CWUIControlsLib

    ''' <summary>Base of every graph object: knows the control that draws it, to repaint on change.</summary>
    Public MustInherit Class CWGraphPart
        Friend Owner As Control

        Friend Sub New(ByVal owner As Control)
            Me.Owner = owner
        End Sub

        Friend Sub Changed()
            Dim o As Control = Owner
            If o Is Nothing Then Exit Sub
            Try
                If Not o.IsDisposed Then o.Invalidate()
            Catch
            End Try
        End Sub

        ''' <summary>Win32 colour (0x00BBGGRR) to a GDI+ colour.</summary>
        Friend Shared Function FromWin32(ByVal c As UInteger) As Color
            ' Masking to the low 24 bits turns an OLE_COLOR system colour (high byte &H80, low
            ' bytes a system colour index) into a plain RGB value, which is nearly black. ActiveX
            ' colour properties such as the graph control's resolve such a value to the current
            ' system colour instead.
            Return ColorTranslator.FromWin32(CInt(c And &HFFFFFFUI))
        End Function

        Friend Shared Function ToWin32(ByVal c As Color) As UInteger
            Return CUInt(ColorTranslator.ToWin32(c) And &HFFFFFF)
        End Function
    End Class

    ''' <summary>The sides of an axis that its labels or ticks are drawn on: an X axis's
    ''' below, a Y axis's left, until set.</summary>
    Public MustInherit Class CWAxisSides
        Inherits CWGraphPart
        Private m_Above, m_Below, m_Left, m_Right As Boolean

        Friend Sub New(ByVal owner As Control, ByVal isX As Boolean)
            MyBase.New(owner)
            If isX Then m_Below = True Else m_Left = True
        End Sub

        Public Property Above() As Boolean
            Get
                Return m_Above
            End Get
            Set(ByVal value As Boolean)
                m_Above = value : Changed()
            End Set
        End Property
        Public Property Below() As Boolean
            Get
                Return m_Below
            End Get
            Set(ByVal value As Boolean)
                m_Below = value : Changed()
            End Set
        End Property
        Public Property Left() As Boolean
            Get
                Return m_Left
            End Get
            Set(ByVal value As Boolean)
                m_Left = value : Changed()
            End Set
        End Property
        Public Property Right() As Boolean
            Get
                Return m_Right
            End Get
            Set(ByVal value As Boolean)
                m_Right = value : Changed()
            End Set
        End Property
    End Class

    Public Class CWLabels
        Inherits CWAxisSides
        Private m_Color As UInteger = &HFFFFFFUI
        Private m_Width As Integer

        Friend Sub New(ByVal owner As Control, ByVal isX As Boolean)
            MyBase.New(owner, isX)
        End Sub

        ''' <summary>Label colour as a Win32 colour.</summary>
        Public Property Color() As UInteger
            Get
                Return m_Color
            End Get
            Set(ByVal value As UInteger)
                m_Color = value : Changed()
            End Set
        End Property
        ''' <summary>Width of the label column in characters; 0 sizes it to the labels.</summary>
        Public Property Width() As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = Math.Max(0, value) : Changed()
            End Set
        End Property
    End Class

    Public Class CWTicks
        Inherits CWAxisSides
        Private m_MajorGrid, m_MinorGrid As Boolean
        Private m_MajorGridColor As UInteger = &H808080UI
        Private m_MinorGridColor As UInteger = &H404040UI
        Private m_MajorDivisions As Integer = 5
        Private m_MinorDivisions As Integer = 2

        Friend Sub New(ByVal owner As Control, ByVal isX As Boolean)
            MyBase.New(owner, isX)
        End Sub

        Public Property MajorGrid() As Boolean
            Get
                Return m_MajorGrid
            End Get
            Set(ByVal value As Boolean)
                m_MajorGrid = value : Changed()
            End Set
        End Property
        Public Property MinorGrid() As Boolean
            Get
                Return m_MinorGrid
            End Get
            Set(ByVal value As Boolean)
                m_MinorGrid = value : Changed()
            End Set
        End Property
        Public Property MajorGridColor() As UInteger
            Get
                Return m_MajorGridColor
            End Get
            Set(ByVal value As UInteger)
                m_MajorGridColor = value : Changed()
            End Set
        End Property
        Public Property MinorGridColor() As UInteger
            Get
                Return m_MinorGridColor
            End Get
            Set(ByVal value As UInteger)
                m_MinorGridColor = value : Changed()
            End Set
        End Property
        ''' <summary>Number of major divisions across the axis (labels sit on their edges).</summary>
        Public Property MajorDivisions() As Integer
            Get
                Return m_MajorDivisions
            End Get
            Set(ByVal value As Integer)
                m_MajorDivisions = Math.Max(1, value) : Changed()
            End Set
        End Property
        ''' <summary>Number of minor divisions within each major division.</summary>
        Public Property MinorDivisions() As Integer
            Get
                Return m_MinorDivisions
            End Get
            Set(ByVal value As Integer)
                m_MinorDivisions = Math.Max(1, value) : Changed()
            End Set
        End Property
    End Class

    Public Class CWAxis
        Inherits CWGraphPart
        Private m_Min As Double = 0
        Private m_Max As Double = 10
        Private m_AutoScale As Boolean = True
        Private m_FormatString As String = ""
        Private ReadOnly m_Labels As CWLabels
        Private ReadOnly m_Ticks As CWTicks
        Friend ReadOnly IsXAxis As Boolean

        Friend Sub New(ByVal owner As Control, ByVal isX As Boolean)
            MyBase.New(owner)
            IsXAxis = isX
            m_Labels = New CWLabels(owner, isX)
            m_Ticks = New CWTicks(owner, isX)
            If isX Then m_Ticks.MajorDivisions = 4
        End Sub

        Public ReadOnly Property Labels() As CWLabels
            Get
                Return m_Labels
            End Get
        End Property
        Public ReadOnly Property Ticks() As CWTicks
            Get
                Return m_Ticks
            End Get
        End Property

        ''' <summary>Setting an end point explicitly ends autoscaling of this axis.</summary>
        Public Property Minimum() As Double
            Get
                Return m_Min
            End Get
            Set(ByVal value As Double)
                m_Min = value : m_AutoScale = False : Changed()
            End Set
        End Property
        Public Property Maximum() As Double
            Get
                Return m_Max
            End Get
            Set(ByVal value As Double)
                m_Max = value : m_AutoScale = False : Changed()
            End Set
        End Property

        Public Sub SetMinMax(ByVal Minimum As Double, ByVal Maximum As Double)
            m_Min = Minimum : m_Max = Maximum : m_AutoScale = False : Changed()
        End Sub

        ''' <summary>While True the axis follows the data of the plots drawn against it.</summary>
        Public Property AutoScale() As Boolean
            Get
                Return m_AutoScale
            End Get
            Set(ByVal value As Boolean)
                m_AutoScale = value : Changed()
            End Set
        End Property

        ''' <summary>Scales the axis to the present data once; AutoScale stays as it is.</summary>
        Public Sub AutoScaleNow()
            Dim g As AxCWUIControlsLib.AxCWGraph = TryCast(Owner, AxCWUIControlsLib.AxCWGraph)
            If g Is Nothing Then Exit Sub
            Dim lo, hi As Double
            If g.DataRange(Me, lo, hi) Then
                NiceRange(lo, hi, m_Ticks.MajorDivisions, m_Min, m_Max)
                Changed()
            End If
        End Sub

        ''' <summary>.NET numeric format for the labels; empty chooses one from the range.</summary>
        Public Property FormatString() As String
            Get
                Return m_FormatString
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_FormatString = value : Changed()
            End Set
        End Property

        Friend Sub SetRangeQuiet(ByVal lo As Double, ByVal hi As Double)
            m_Min = lo : m_Max = hi
        End Sub

        Friend Function FormatValue(ByVal v As Double) As String
            If Math.Abs(v) < Math.Abs(m_Max - m_Min) * 0.000000001 Then v = 0
            If m_FormatString <> "" Then
                Try
                    Return v.ToString(m_FormatString)
                Catch
                End Try
            End If
            Return v.ToString("G5")
        End Function

        ''' <summary>Rounds lo..hi out to a range of nDiv divisions of a 1-2-5 step.</summary>
        Friend Shared Sub NiceRange(ByVal lo As Double, ByVal hi As Double, ByVal nDiv As Integer, ByRef outMin As Double, ByRef outMax As Double)
            If nDiv < 1 Then nDiv = 1
            If hi < lo Then
                Dim t As Double = lo : lo = hi : hi = t
            End If
            If hi = lo Then
                Dim d As Double = If(lo = 0, 1, Math.Abs(lo) * 0.1)
                lo -= d : hi += d
            End If
            Dim raw As Double = (hi - lo) / nDiv
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim steps() As Double = {1, 2, 2.5, 5, 10, 20}
            For Each s As Double In steps
                Dim stp As Double = s * mag
                Dim mn As Double = Math.Floor(lo / stp + 0.000000001) * stp
                If mn + nDiv * stp >= hi - stp * 0.000000001 Then
                    outMin = mn : outMax = mn + nDiv * stp
                    Exit Sub
                End If
            Next
            outMin = lo : outMax = hi
        End Sub
    End Class

    ''' <summary>A graph's 1-based collection of parts (axes, plots, cursors, annotations); Add
    ''' makes a new part. Where a designer kept parts in the control's state (OcxState, not
    ''' held here), those are made on first use, so a part may be reached before the owner's
    ''' Load adds its own.</summary>
    Public MustInherit Class CWPartCollection(Of T)
        Inherits CWGraphPart
        Implements IEnumerable
        Protected ReadOnly m_Items As New List(Of T)
        Private ReadOnly m_MadeOnFirstUse As Boolean

        Friend Sub New(ByVal owner As Control, ByVal madeOnFirstUse As Boolean)
            MyBase.New(owner)
            m_MadeOnFirstUse = madeOnFirstUse
        End Sub

        Protected MustOverride Function NewPart() As T

        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                ' For axes and plots, an index past Count quietly creates parts up to that index.
                ' The control's own collections raise an error for an index they do not hold.
                ' Cursors and annotations are built with madeOnFirstUse False, so for them an
                ' index past Count reaches the List indexer and throws
                ' ArgumentOutOfRangeException. So does an index of 0 or below, for every
                ' collection.
                While m_MadeOnFirstUse AndAlso Index > m_Items.Count AndAlso Index > 0
                    m_Items.Add(NewPart())
                End While
                Return m_Items(Index - 1)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return m_Items.Count
            End Get
        End Property
        Public Function Add() As T
            Dim part As T = NewPart()
            m_Items.Add(part)
            Changed()
            Return part
        End Function
        Public Overridable Sub RemoveAll()
            m_Items.Clear()
            Changed()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Items.GetEnumerator()
        End Function
    End Class

    Public Class CWAxes
        Inherits CWPartCollection(Of CWAxis)

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner, True)
            m_Items.Add(New CWAxis(owner, True))
            m_Items.Add(New CWAxis(owner, False))
        End Sub

        ''' <summary>A Y axis.</summary>
        Protected Overrides Function NewPart() As CWAxis
            Return New CWAxis(Owner, False)
        End Function
        ''' <summary>Removes every axis but the X axis and the first Y axis, which a graph always has.</summary>
        Public Overrides Sub RemoveAll()
            Dim g As AxCWUIControlsLib.AxCWGraph = TryCast(Owner, AxCWUIControlsLib.AxCWGraph)
            If m_Items.Count > 2 Then m_Items.RemoveRange(2, m_Items.Count - 2)
            If g IsNot Nothing Then
                For Each p As CWPlot In g.Plots
                    If Not m_Items.Contains(p.YAxis) Then p.YAxis = m_Items(1)
                Next
            End If
            Changed()
        End Sub
    End Class

    Public Class CWPlot
        Inherits CWGraphPart
        Friend ReadOnly X As New List(Of Double)
        Friend ReadOnly Y As New List(Of Double)
        ' Next X for ChartY and its step.
        Friend ChartNextX As Double = 0
        Friend ChartXInc As Double = 1
        Private m_YAxis As CWAxis
        Private m_BasePlot As CWPlot
        Private m_FillToBase As Boolean
        Private m_FillColor As UInteger = &H404040UI
        Private m_LineColor As UInteger = &HFFFFUI
        Private m_LineStyle As CWLineStyles = CWLineStyles.CWLineStyleSolid
        Private m_LineWidth As Integer = 1
        Private m_Visible As Boolean = True
        Private m_AutoScale As Boolean = True

        Friend Sub New(ByVal owner As Control, ByVal yAxis As CWAxis)
            MyBase.New(owner)
            m_YAxis = yAxis
        End Sub

        ''' <summary>Plots data against X = xFirst + i * xInc, replacing the previous data.</summary>
        Public Sub PlotY(ByVal yData As Object, Optional ByVal xFirst As Object = 0.0, Optional ByVal xInc As Object = 1.0)
            Dim x0 As Double = If(xFirst Is Nothing, 0.0, CDbl(xFirst))
            Dim dx As Double = If(xInc Is Nothing, 1.0, CDbl(xInc))
            X.Clear() : Y.Clear()
            Dim arr As Array = TryCast(yData, Array)
            If arr IsNot Nothing Then
                Dim i As Integer = 0
                For Each v As Object In arr
                    X.Add(x0 + i * dx)
                    Y.Add(ToDouble(v))
                    i += 1
                Next
            ElseIf yData IsNot Nothing Then
                X.Add(x0) : Y.Add(ToDouble(yData))
            End If
            ChartNextX = x0 + X.Count * dx
            ChartXInc = dx
            Changed()
        End Sub

        Friend Sub AppendChart(ByVal v As Double, ByVal maxLength As Integer)
            X.Add(ChartNextX) : Y.Add(v)
            ChartNextX += ChartXInc
            If maxLength > 0 AndAlso X.Count > maxLength Then
                Dim n As Integer = X.Count - maxLength
                X.RemoveRange(0, n) : Y.RemoveRange(0, n)
            End If
        End Sub

        Private Shared Function ToDouble(ByVal v As Object) As Double
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Double.NaN
            Try
                Return Convert.ToDouble(v)
            Catch
                Return Double.NaN
            End Try
        End Function

        Public Sub ClearData()
            X.Clear() : Y.Clear()
            ChartNextX = 0 : ChartXInc = 1
            Changed()
        End Sub

        Friend ReadOnly Property PointCount() As Integer
            Get
                Return Y.Count
            End Get
        End Property

        Public Property YAxis() As CWAxis
            Get
                Return m_YAxis
            End Get
            Set(ByVal value As CWAxis)
                m_YAxis = value : Changed()
            End Set
        End Property
        ''' <summary>The plot that FillToBase fills down (or up) to.</summary>
        Public Property BasePlot() As CWPlot
            Get
                Return m_BasePlot
            End Get
            Set(ByVal value As CWPlot)
                m_BasePlot = value : Changed()
            End Set
        End Property
        Public Property FillToBase() As Boolean
            Get
                Return m_FillToBase
            End Get
            Set(ByVal value As Boolean)
                m_FillToBase = value : Changed()
            End Set
        End Property
        Public Property FillColor() As UInteger
            Get
                Return m_FillColor
            End Get
            Set(ByVal value As UInteger)
                m_FillColor = value : Changed()
            End Set
        End Property
        ''' <summary>Line colour as a Win32 colour.</summary>
        Public Property LineColor() As UInteger
            Get
                Return m_LineColor
            End Get
            Set(ByVal value As UInteger)
                m_LineColor = value : Changed()
            End Set
        End Property
        Public Property LineStyle() As CWLineStyles
            Get
                Return m_LineStyle
            End Get
            Set(ByVal value As CWLineStyles)
                m_LineStyle = value : Changed()
            End Set
        End Property
        Public Property LineWidth() As Integer
            Get
                Return m_LineWidth
            End Get
            Set(ByVal value As Integer)
                m_LineWidth = Math.Max(1, value) : Changed()
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property
        ''' <summary>Whether this plot's data count when its axes autoscale.</summary>
        Public Property AutoScale() As Boolean
            Get
                Return m_AutoScale
            End Get
            Set(ByVal value As Boolean)
                m_AutoScale = value : Changed()
            End Set
        End Property

        ''' <summary>Index of the data point whose X is nearest x, or -1 without data.</summary>
        Friend Function NearestIndex(ByVal xv As Double) As Integer
            Dim best As Integer = -1
            Dim bestD As Double = Double.MaxValue
            For i As Integer = 0 To X.Count - 1
                Dim d As Double = Math.Abs(X(i) - xv)
                If d < bestD Then bestD = d : best = i
            Next
            Return best
        End Function
    End Class

    Public Class CWPlots
        Inherits CWPartCollection(Of CWPlot)
        Private ReadOnly m_Axes As CWAxes

        Friend Sub New(ByVal owner As Control, ByVal axes As CWAxes)
            MyBase.New(owner, True)
            m_Axes = axes
            m_Items.Add(NewPart())
        End Sub

        ''' <summary>A plot drawn against the first Y axis.</summary>
        Protected Overrides Function NewPart() As CWPlot
            Return New CWPlot(Owner, m_Axes.Item(2))
        End Function
        Friend Function IndexOf(ByVal p As CWPlot) As Integer
            Return m_Items.IndexOf(p) + 1
        End Function
    End Class

    Public Class CWCursor
        Inherits CWGraphPart
        Private m_X As Double
        Private m_Y As Double
        Private m_PointIndex As Integer
        Private m_Plot As CWPlot
        Private m_Visible As Boolean = True
        Private m_Enabled As Boolean = True
        Private m_Crosshair As CWCrosshairStyles = CWCrosshairStyles.CWCrosshairStyleNone
        Private m_PointStyle As CWPointStyles = CWPointStyles.CWPointStyleNone
        Private m_SnapMode As CWCursorSnapModes = CWCursorSnapModes.CWCursorSnapFloating
        Private m_Color As UInteger = &HFFFFFFUI

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub

        Friend ReadOnly Property Snapped() As Boolean
            Get
                Return m_SnapMode = CWCursorSnapModes.CWCursorSnapToPoint AndAlso m_Plot IsNot Nothing AndAlso m_Plot.PointCount > 0
            End Get
        End Property

        ''' <summary>Point index clamped to the plot's data.</summary>
        Friend ReadOnly Property EffectiveIndex() As Integer
            Get
                If m_Plot Is Nothing OrElse m_Plot.PointCount = 0 Then Return -1
                Return Math.Max(0, Math.Min(m_PointIndex, m_Plot.PointCount - 1))
            End Get
        End Property

        Public Property XPosition() As Double
            Get
                If Snapped Then Return m_Plot.X(EffectiveIndex)
                Return m_X
            End Get
            Set(ByVal value As Double)
                m_X = value
                If Snapped Then m_PointIndex = m_Plot.NearestIndex(value)
                Changed()
            End Set
        End Property
        Public Property YPosition() As Double
            Get
                If Snapped Then Return m_Plot.Y(EffectiveIndex)
                Return m_Y
            End Get
            Set(ByVal value As Double)
                m_Y = value : Changed()
            End Set
        End Property
        ''' <summary>Data point of the plot the cursor sits on.</summary>
        Public Property PointIndex() As Integer
            Get
                Return m_PointIndex
            End Get
            Set(ByVal value As Integer)
                m_PointIndex = Math.Max(0, value)
                If m_Plot IsNot Nothing AndAlso m_PointIndex < m_Plot.PointCount Then m_X = m_Plot.X(m_PointIndex)
                Changed()
            End Set
        End Property
        Public Property Plot() As CWPlot
            Get
                Return m_Plot
            End Get
            Set(ByVal value As CWPlot)
                m_Plot = value : Changed()
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property
        ''' <summary>Whether the user may drag the cursor.</summary>
        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
            End Set
        End Property
        Public Property CrosshairStyle() As CWCrosshairStyles
            Get
                Return m_Crosshair
            End Get
            Set(ByVal value As CWCrosshairStyles)
                m_Crosshair = value : Changed()
            End Set
        End Property
        Public Property PointStyle() As CWPointStyles
            Get
                Return m_PointStyle
            End Get
            Set(ByVal value As CWPointStyles)
                m_PointStyle = value : Changed()
            End Set
        End Property
        Public Property SnapMode() As CWCursorSnapModes
            Get
                Return m_SnapMode
            End Get
            Set(ByVal value As CWCursorSnapModes)
                m_SnapMode = value : Changed()
            End Set
        End Property
        Public Property Color() As UInteger
            Get
                Return m_Color
            End Get
            Set(ByVal value As UInteger)
                m_Color = value : Changed()
            End Set
        End Property
    End Class

    Public Class CWCursors
        Inherits CWPartCollection(Of CWCursor)

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner, False)
        End Sub
        Protected Overrides Function NewPart() As CWCursor
            Return New CWCursor(Owner)
        End Function
    End Class

    ''' <summary>A picture: a file (URL) loaded by Reload, or a plain colour.</summary>
    Public Class CWImage
        Inherits CWGraphPart
        Private m_URL As String = ""
        Private m_Stretch As Boolean
        Private m_Transparent As Boolean
        Private m_TransparentColor As UInteger
        Private m_Color As UInteger = &HC0C0C0UI
        Private m_Visible As Boolean = True
        Friend Picture As Image

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Friend Sub New(ByVal owner As Control, ByVal color As UInteger)
            MyBase.New(owner)
            m_Color = color
        End Sub

        Public Property URL() As String
            Get
                Return m_URL
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                If value <> m_URL Then
                    m_URL = value
                    Reload()
                End If
            End Set
        End Property
        ''' <summary>Loads the file named by URL; a missing or bad file leaves no picture.</summary>
        Public Sub Reload()
            Picture = Nothing
            Dim path As String = m_URL
            If path <> "" Then
                If Not IO.File.Exists(path) Then path = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
                If IO.File.Exists(path) Then
                    Try
                        Using fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
                            Using img As Image = Image.FromStream(fs)
                                Picture = New Bitmap(img)
                            End Using
                        End Using
                    Catch
                        Picture = Nothing
                    End Try
                End If
            End If
            Changed()
        End Sub
        Public Property Stretch() As Boolean
            Get
                Return m_Stretch
            End Get
            Set(ByVal value As Boolean)
                m_Stretch = value : Changed()
            End Set
        End Property
        Public Property Transparent() As Boolean
            Get
                Return m_Transparent
            End Get
            Set(ByVal value As Boolean)
                m_Transparent = value : Changed()
            End Set
        End Property
        Public Property TransparentColor() As UInteger
            Get
                Return m_TransparentColor
            End Get
            Set(ByVal value As UInteger)
                m_TransparentColor = value : Changed()
            End Set
        End Property
        ''' <summary>Background colour as a Win32 colour.</summary>
        Public Property Color() As UInteger
            Get
                Return m_Color
            End Get
            Set(ByVal value As UInteger)
                m_Color = value : Changed()
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property
    End Class

    ''' <summary>Holder giving access to a picture (as the frame and shapes expose it).</summary>
    Public Class CWImageHolder
        Private ReadOnly m_Image As CWImage
        Friend Sub New(ByVal img As CWImage)
            m_Image = img
        End Sub
        Public ReadOnly Property CWImage() As CWImage
            Get
                Return m_Image
            End Get
        End Property
    End Class

    ''' <summary>Graph pictures: 1 = the frame around the plot area, 2 = the plot area's border.</summary>
    Public Class CWImages
        Implements IEnumerable
        Private ReadOnly m_Items As New List(Of CWImage)
        Friend Sub New(ByVal ParamArray items() As CWImage)
            m_Items.AddRange(items)
        End Sub
        Default Public ReadOnly Property Item(ByVal Index As Integer) As CWImage
            Get
                Return m_Items(Index - 1)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return m_Items.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Items.GetEnumerator()
        End Function
    End Class

    Public Class CWFont
        Inherits CWGraphPart
        Private m_Name As String = "Arial"
        Private m_Size As Single = 8
        Private m_Bold As Boolean
        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value : Changed()
            End Set
        End Property
        Public Property Size() As Single
            Get
                Return m_Size
            End Get
            Set(ByVal value As Single)
                If value > 0 Then m_Size = value
                Changed()
            End Set
        End Property
        Public Property Bold() As Boolean
            Get
                Return m_Bold
            End Get
            Set(ByVal value As Boolean)
                m_Bold = value : Changed()
            End Set
        End Property
        Friend Function ToFont() As Font
            Try
                Return New Font(m_Name, m_Size, If(m_Bold, FontStyle.Bold, FontStyle.Regular))
            Catch
                Return New Font(FontFamily.GenericSansSerif, m_Size)
            End Try
        End Function
    End Class

    Public Class CWCaption
        Inherits CWGraphPart
        Private m_Text As String = ""
        Private m_Color As UInteger = &HFFFFFFUI
        Private m_Alignment As CWAlignments = CWAlignments.CWAlignLeftWrap
        Private ReadOnly m_Font As CWFont
        Friend XCoord As Double
        Friend YCoord As Double
        Friend HasCoordinates As Boolean

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
            m_Font = New CWFont(owner)
        End Sub
        Public Property Text() As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_Text = value : Changed()
            End Set
        End Property
        Public Property Color() As UInteger
            Get
                Return m_Color
            End Get
            Set(ByVal value As UInteger)
                m_Color = value : Changed()
            End Set
        End Property
        Public Property Alignment() As CWAlignments
            Get
                Return m_Alignment
            End Get
            Set(ByVal value As CWAlignments)
                m_Alignment = value : Changed()
            End Set
        End Property
        Public ReadOnly Property Font() As CWFont
            Get
                Return m_Font
            End Get
        End Property
        ''' <summary>Where the caption sits, in the annotation's coordinate type.</summary>
        Public Sub SetCoordinates(ByVal XCoordinate As Double, ByVal YCoordinate As Double)
            XCoord = XCoordinate : YCoord = YCoordinate : HasCoordinates = True
            Changed()
        End Sub
    End Class

    Public Class CWShape
        Inherits CWGraphPart
        Private m_Type As CWShapeTypes = CWShapeTypes.CWShapeRectangle
        Private ReadOnly m_Image As CWImageHolder
        Friend XCoords() As Double = {}
        Friend YCoords() As Double = {}

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
            m_Image = New CWImageHolder(New CWImage(owner))
        End Sub
        Public Property Type() As CWShapeTypes
            Get
                Return m_Type
            End Get
            Set(ByVal value As CWShapeTypes)
                m_Type = value : Changed()
            End Set
        End Property
        Public ReadOnly Property Image() As CWImageHolder
            Get
                Return m_Image
            End Get
        End Property
        ''' <summary>The shape's corner coordinates; for an image shape the first two give its extent.</summary>
        Public Sub SetCoordinates(ByVal XCoordinates As Object, ByVal YCoordinates As Object)
            XCoords = ToArray(XCoordinates) : YCoords = ToArray(YCoordinates)
            Changed()
        End Sub
        Private Shared Function ToArray(ByVal o As Object) As Double()
            Dim a As Array = TryCast(o, Array)
            If a Is Nothing Then
                If o Is Nothing Then Return New Double() {}
                Return New Double() {Convert.ToDouble(o)}
            End If
            Dim r(a.Length - 1) As Double
            Dim i As Integer = 0
            For Each v As Object In a
                r(i) = Convert.ToDouble(v) : i += 1
            Next
            Return r
        End Function
    End Class

    Public Class CWArrow
        Inherits CWGraphPart
        Private m_Visible As Boolean = True
        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
        End Sub
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property
    End Class

    Public Class CWAnnotation
        Inherits CWGraphPart
        Private ReadOnly m_Caption As CWCaption
        Private ReadOnly m_Shape As CWShape
        Private ReadOnly m_Arrow As CWArrow
        Private m_Plot As CWPlot
        Private m_PointIndex As Integer
        Private m_SnapMode As CWCursorSnapModes = CWCursorSnapModes.CWCursorSnapFloating
        Private m_CoordinateType As CWCoordinateTypes = CWCoordinateTypes.CWCoordAxes
        Private m_Visible As Boolean = True

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner)
            m_Caption = New CWCaption(owner)
            m_Shape = New CWShape(owner)
            m_Arrow = New CWArrow(owner)
        End Sub
        Public ReadOnly Property Caption() As CWCaption
            Get
                Return m_Caption
            End Get
        End Property
        Public ReadOnly Property Shape() As CWShape
            Get
                Return m_Shape
            End Get
        End Property
        Public ReadOnly Property Arrow() As CWArrow
            Get
                Return m_Arrow
            End Get
        End Property
        ''' <summary>With SnapToPoint, the annotation's shape sits on this plot's point PointIndex.</summary>
        Public Property Plot() As CWPlot
            Get
                Return m_Plot
            End Get
            Set(ByVal value As CWPlot)
                m_Plot = value : Changed()
            End Set
        End Property
        Public Property PointIndex() As Integer
            Get
                Return m_PointIndex
            End Get
            Set(ByVal value As Integer)
                m_PointIndex = Math.Max(0, value) : Changed()
            End Set
        End Property
        Public Property SnapMode() As CWCursorSnapModes
            Get
                Return m_SnapMode
            End Get
            Set(ByVal value As CWCursorSnapModes)
                m_SnapMode = value : Changed()
            End Set
        End Property
        Public Property CoordinateType() As CWCoordinateTypes
            Get
                Return m_CoordinateType
            End Get
            Set(ByVal value As CWCoordinateTypes)
                m_CoordinateType = value : Changed()
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value : Changed()
            End Set
        End Property
    End Class

    Public Class CWAnnotations
        Inherits CWPartCollection(Of CWAnnotation)

        Friend Sub New(ByVal owner As Control)
            MyBase.New(owner, False)
        End Sub
        Protected Overrides Function NewPart() As CWAnnotation
            Return New CWAnnotation(Owner)
        End Function
    End Class

End Namespace
