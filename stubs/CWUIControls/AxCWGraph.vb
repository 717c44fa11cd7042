' Stand-in for the vendor graph ActiveX control wrapper (AxCWUIControlsLib.AxCWGraph) and its event
' argument classes: a WinForms control drawn with GDI+ (axes, grid, plots, cursors, annotations,
' strip chart) with cursor dragging, rubber-band zoom and panning.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports CWUIControlsLib

Namespace AxCWUIControlsLib

#Region "Event arguments"
    Public Class _DCWGraphEvents_MouseDownEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class
    Public Class _DCWGraphEvents_MouseMoveEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class
    Public Class _DCWGraphEvents_MouseUpEvent
        Public button As Short
        Public shift As Short
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class
    ''' <summary>Mouse over the plot area, with the position in X-axis and first-Y-axis units.</summary>
    Public Class _DCWGraphEvents_PlotAreaMouseMoveEvent
        Public button As Short
        Public shift As Short
        Public xData As Object
        Public yData As Object
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal xData As Object, ByVal yData As Object)
            Me.button = button : Me.shift = shift : Me.xData = xData : Me.yData = yData
        End Sub
    End Class
    ''' <summary>A cursor moved by the user (1-based cursor index, new position).</summary>
    Public Class _DCWGraphEvents_CursorChangeEvent
        Public cursorIndex As Integer
        Public xPos As Object
        Public yPos As Object
        Public bTracking As Boolean
        Public Sub New(ByVal cursorIndex As Integer, ByVal xPos As Object, ByVal yPos As Object, ByVal bTracking As Boolean)
            Me.cursorIndex = cursorIndex : Me.xPos = xPos : Me.yPos = yPos : Me.bTracking = bTracking
        End Sub
    End Class
    Public Class _DCWGraphEvents_CursorMouseUpEvent
        Public button As Short
        Public shift As Short
        Public cursorIndex As Integer
        Public xPos As Object
        Public yPos As Object
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal cursorIndex As Integer, ByVal xPos As Object, ByVal yPos As Object)
            Me.button = button : Me.shift = shift : Me.cursorIndex = cursorIndex : Me.xPos = xPos : Me.yPos = yPos
        End Sub
    End Class

    Public Delegate Sub _DCWGraphEvents_MouseDownEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_MouseDownEvent)
    Public Delegate Sub _DCWGraphEvents_MouseMoveEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_MouseMoveEvent)
    Public Delegate Sub _DCWGraphEvents_MouseUpEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_MouseUpEvent)
    Public Delegate Sub _DCWGraphEvents_PlotAreaMouseMoveEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_PlotAreaMouseMoveEvent)
    Public Delegate Sub _DCWGraphEvents_CursorChangeEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_CursorChangeEvent)
    Public Delegate Sub _DCWGraphEvents_CursorMouseUpEventHandler(ByVal sender As Object, ByVal e As _DCWGraphEvents_CursorMouseUpEvent)
#End Region

    ''' <summary>
    ''' Derives from a plain WinForms Control and draws itself with GDI+. A wrapper generated for an
    ''' ActiveX control derives from AxHost instead, and the hosted ActiveX control does its own
    ''' drawing.
    ''' </summary>
    Public Class AxCWGraph
        Inherits AxCWControl

        Private ReadOnly m_Axes As CWAxes
        Private ReadOnly m_Plots As CWPlots
        Private ReadOnly m_Cursors As CWCursors
        Private ReadOnly m_Annotations As CWAnnotations
        Private ReadOnly m_FrameImage As CWImage
        Private ReadOnly m_PlotAreaImage As CWImage
        Private ReadOnly m_Images As CWImages
        Private m_Caption As String = ""
        Private m_PlotAreaColor As Color = Color.Black
        Private m_TrackMode As CWGraphTrackModes = CWGraphTrackModes.CWGraphTrackNone
        Private m_FrameStyle As CWGraphFrameStyles = CWGraphFrameStyles.CWGraphFrameLine
        Private m_ChartLength As Integer = 10000
        Private m_ChartStyle As CWChartStyles = CWChartStyles.CWChartStrip

        ' Tracking state
        Private Enum TrackKind
            None
            Cursor
            Zoom
            Pan
        End Enum
        Private m_Track As TrackKind = TrackKind.None
        Private m_TrackCursor As Integer
        Private m_DownPt As Point
        Private m_CurPt As Point
        Private m_Moved As Boolean
        Private m_PanStart As New List(Of Double())
        Private m_LastPlotRect As Rectangle

        Public Event ClickEvent As EventHandler
        Public Event CursorChange As _DCWGraphEvents_CursorChangeEventHandler
        Public Event CursorMouseUp As _DCWGraphEvents_CursorMouseUpEventHandler
        Public Event MouseDownEvent As _DCWGraphEvents_MouseDownEventHandler
        Public Event MouseMoveEvent As _DCWGraphEvents_MouseMoveEventHandler
        Public Event MouseUpEvent As _DCWGraphEvents_MouseUpEventHandler
        Public Event PlotAreaMouseMove As _DCWGraphEvents_PlotAreaMouseMoveEventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            m_Axes = New CWAxes(Me)
            m_Plots = New CWPlots(Me, m_Axes)
            m_Cursors = New CWCursors(Me)
            m_Annotations = New CWAnnotations(Me)
            m_FrameImage = New CWImage(Me, &H303030UI)
            m_PlotAreaImage = New CWImage(Me, &H0UI)
            m_Images = New CWImages(m_FrameImage, m_PlotAreaImage)
            Me.Size = New Size(320, 200)
        End Sub

#Region "Properties"
        Public ReadOnly Property Axes() As CWAxes
            Get
                Return m_Axes
            End Get
        End Property
        Public ReadOnly Property Plots() As CWPlots
            Get
                Return m_Plots
            End Get
        End Property
        Public ReadOnly Property Cursors() As CWCursors
            Get
                Return m_Cursors
            End Get
        End Property
        Public ReadOnly Property Annotations() As CWAnnotations
            Get
                Return m_Annotations
            End Get
        End Property
        Public ReadOnly Property Images() As CWImages
            Get
                Return m_Images
            End Get
        End Property
        ''' <summary>The picture of the frame around the plot area (its Color is the frame colour).</summary>
        Public ReadOnly Property GraphFrameImage() As CWImageHolder
            Get
                Return New CWImageHolder(m_FrameImage)
            End Get
        End Property
        Public Property GraphFrameColor() As Color
            Get
                Return CWGraphPart.FromWin32(m_FrameImage.Color)
            End Get
            Set(ByVal value As Color)
                m_FrameImage.Color = CWGraphPart.ToWin32(value)
            End Set
        End Property
        Public Property PlotAreaColor() As Color
            Get
                Return m_PlotAreaColor
            End Get
            Set(ByVal value As Color)
                m_PlotAreaColor = value : Invalidate()
            End Set
        End Property
        Public Property GraphFrameStyle() As CWGraphFrameStyles
            Get
                Return m_FrameStyle
            End Get
            Set(ByVal value As CWGraphFrameStyles)
                m_FrameStyle = value : Invalidate()
            End Set
        End Property
        Public Property Caption() As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_Caption = value : Invalidate()
            End Set
        End Property
        Public Property TrackMode() As CWGraphTrackModes
            Get
                Return m_TrackMode
            End Get
            Set(ByVal value As CWGraphTrackModes)
                m_TrackMode = value
                m_Track = TrackKind.None
                Invalidate()
            End Set
        End Property
        ''' <summary>Most points ChartY keeps; older ones are dropped.</summary>
        Public Property ChartLength() As Integer
            Get
                Return m_ChartLength
            End Get
            Set(ByVal value As Integer)
                m_ChartLength = Math.Max(1, value)
            End Set
        End Property
        Public Property ChartStyle() As CWChartStyles
            Get
                Return m_ChartStyle
            End Get
            Set(ByVal value As CWChartStyles)
                m_ChartStyle = value
            End Set
        End Property
#End Region

#Region "Data"
        Private Function FirstPlot() As CWPlot
            If m_Plots.Count = 0 Then m_Plots.Add()
            Return m_Plots.Item(1)
        End Function

        ''' <summary>Plots data on the first plot against X = xFirst + i * xInc.</summary>
        Public Sub PlotY(ByVal yData As Object, Optional ByVal xFirst As Object = 0.0, Optional ByVal xInc As Object = 1.0)
            FirstPlot().PlotY(yData, xFirst, xInc)
        End Sub

        ''' <summary>Appends one value (or each value of an array) to the first plot as a strip chart;
        ''' NaN leaves a gap.</summary>
        Public Sub ChartY(ByVal yData As Object)
            Dim p As CWPlot = FirstPlot()
            Dim arr As Array = TryCast(yData, Array)
            If arr IsNot Nothing Then
                For Each v As Object In arr
                    ChartOne(p, Convert.ToDouble(v))
                Next
            Else
                ChartOne(p, Convert.ToDouble(yData))
            End If
            Invalidate()
        End Sub

        Private Sub ChartOne(ByVal p As CWPlot, ByVal v As Double)
            p.AppendChart(v, m_ChartLength)
            Dim xa As CWAxis = m_Axes.Item(1)
            If xa.AutoScale Then Exit Sub
            Dim xLast As Double = p.X(p.X.Count - 1)
            If xLast > xa.Maximum Then
                Dim span As Double = xa.Maximum - xa.Minimum
                If m_ChartStyle = CWChartStyles.CWChartScope AndAlso span > 0 Then
                    ' Start a new sweep across the axis, keeping only the newest point.
                    p.X.RemoveRange(0, p.X.Count - 1) : p.Y.RemoveRange(0, p.Y.Count - 1)
                    xa.SetMinMax(xa.Maximum, xa.Maximum + span)
                    xa.AutoScale = False
                Else
                    xa.SetMinMax(xLast - span, xLast)
                End If
            End If
        End Sub

        ''' <summary>Clears the data of every plot.</summary>
        Public Sub ClearData()
            For Each p As CWPlot In m_Plots
                p.ClearData()
            Next
            Invalidate()
        End Sub

        ''' <summary>Range of the data drawn against an axis (X: all plots), NaNs skipped.</summary>
        Friend Function DataRange(ByVal axis As CWAxis, ByRef lo As Double, ByRef hi As Double) As Boolean
            lo = Double.MaxValue : hi = Double.MinValue
            Dim found As Boolean = False
            For Each p As CWPlot In m_Plots
                If Not p.Visible OrElse Not p.AutoScale Then Continue For
                If Not axis.IsXAxis AndAlso p.YAxis IsNot axis Then Continue For
                Dim src As List(Of Double) = If(axis.IsXAxis, p.X, p.Y)
                For i As Integer = 0 To p.PointCount - 1
                    Dim v As Double = src(i)
                    If Double.IsNaN(v) OrElse Double.IsInfinity(v) OrElse Double.IsNaN(p.Y(i)) Then Continue For
                    If v < lo Then lo = v
                    If v > hi Then hi = v
                    found = True
                Next
            Next
            Return found
        End Function

        Private Sub ApplyAutoScale()
            For i As Integer = 1 To m_Axes.Count
                Dim a As CWAxis = m_Axes.Item(i)
                If Not a.AutoScale Then Continue For
                Dim lo, hi As Double
                If DataRange(a, lo, hi) Then
                    If a.IsXAxis Then
                        If hi = lo Then hi = lo + 1
                        a.SetRangeQuiet(lo, hi)
                    Else
                        Dim mn, mx As Double
                        CWAxis.NiceRange(lo, hi, a.Ticks.MajorDivisions, mn, mx)
                        a.SetRangeQuiet(mn, mx)
                    End If
                End If
            Next
        End Sub
#End Region

#Region "Coordinates"
        Private Function XToPix(ByVal x As Double, ByVal r As Rectangle) As Single
            Dim a As CWAxis = m_Axes.Item(1)
            Dim span As Double = a.Maximum - a.Minimum
            If span = 0 Then span = 1
            Return Clamp(r.Left + (x - a.Minimum) / span * r.Width)
        End Function
        Private Function YToPix(ByVal axis As CWAxis, ByVal y As Double, ByVal r As Rectangle) As Single
            If axis Is Nothing Then axis = m_Axes.Item(2)
            Dim span As Double = axis.Maximum - axis.Minimum
            If span = 0 Then span = 1
            Return Clamp(r.Bottom - (y - axis.Minimum) / span * r.Height)
        End Function
        Private Shared Function Clamp(ByVal v As Double) As Single
            If Double.IsNaN(v) Then Return 0
            Return CSng(Math.Max(-20000, Math.Min(20000, v)))
        End Function
        Private Function PixToX(ByVal px As Double, ByVal r As Rectangle) As Double
            Dim a As CWAxis = m_Axes.Item(1)
            Return a.Minimum + (px - r.Left) / Math.Max(1, r.Width) * (a.Maximum - a.Minimum)
        End Function
        Private Shared Function PixToY(ByVal axis As CWAxis, ByVal py As Double, ByVal r As Rectangle) As Double
            Return axis.Minimum + (r.Bottom - py) / Math.Max(1, r.Height) * (axis.Maximum - axis.Minimum)
        End Function
#End Region

#Region "Drawing"
        ''' <summary>
        ''' If Render throws, the control is filled with dark red and the exception goes no further.
        ''' An AxHost wrapper has no such path, because the ActiveX control paints its own window.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Try
                Render(e.Graphics, Me.ClientSize)
            Catch ex As Exception
                e.Graphics.Clear(Color.DarkRed)
            End Try
        End Sub

        ''' <summary>Picture of the whole graph, as drawn on screen, for printing.</summary>
        Public Function ControlImage() As Image
            Dim w As Integer = Math.Max(1, Me.Width)
            Dim h As Integer = Math.Max(1, Me.Height)
            Dim bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                Render(g, New Size(w, h))
            End Using
            Return bmp
        End Function

        Private Shared Function TickValues(ByVal a As CWAxis) As Double()
            Dim n As Integer = a.Ticks.MajorDivisions
            Dim r(n) As Double
            For i As Integer = 0 To n
                r(i) = a.Minimum + (a.Maximum - a.Minimum) * i / n
            Next
            Return r
        End Function

        Private Function LabelColumnWidth(ByVal g As Graphics, ByVal a As CWAxis, ByVal f As Font) As Integer
            If a.Labels.Width > 0 Then
                Return CInt(Math.Ceiling(g.MeasureString(New String("0"c, a.Labels.Width), f).Width))
            End If
            Dim w As Single = 0
            For Each v As Double In TickValues(a)
                w = Math.Max(w, g.MeasureString(a.FormatValue(v), f).Width)
            Next
            Return CInt(Math.Ceiling(w))
        End Function

        Friend Function ComputePlotRect(ByVal g As Graphics, ByVal sz As Size) As Rectangle
            Dim f As Font = Me.Font
            Dim fh As Integer = CInt(Math.Ceiling(f.GetHeight(g)))
            Dim top As Integer = fh \ 2 + 2
            If m_Caption <> "" Then top += fh + 2
            Dim left As Integer = 0, right As Integer = 0
            Dim hasYLabels As Boolean = False
            For i As Integer = 2 To m_Axes.Count
                Dim a As CWAxis = m_Axes.Item(i)
                If a.Labels.Left Then left += LabelColumnWidth(g, a, f) + 6 : hasYLabels = True
                If a.Labels.Right Then right += LabelColumnWidth(g, a, f) + 6 : hasYLabels = True
            Next
            Dim xa As CWAxis = m_Axes.Item(1)
            Dim bottom As Integer = 4
            If xa.Labels.Below Then bottom = fh + 6
            If xa.Labels.Above Then top += fh + 4
            If xa.Labels.Below OrElse xa.Labels.Above Then
                Dim half As Integer = CInt(g.MeasureString(xa.FormatValue(xa.Maximum), f).Width / 2) + 2
                right = Math.Max(right, half)
                left = Math.Max(left, CInt(g.MeasureString(xa.FormatValue(xa.Minimum), f).Width / 2) + 2)
            End If
            left = Math.Max(left, 4) : right = Math.Max(right, 4)
            Return New Rectangle(left, top, Math.Max(10, sz.Width - left - right), Math.Max(10, sz.Height - top - bottom))
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal sz As Size)
            ApplyAutoScale()
            Dim f As Font = Me.Font
            Dim fh As Single = f.GetHeight(g)
            g.Clear(CWGraphPart.FromWin32(m_FrameImage.Color))
            Dim r As Rectangle = ComputePlotRect(g, sz)
            m_LastPlotRect = r

            If m_Caption <> "" Then
                Using b As New SolidBrush(If(IsDark(CWGraphPart.FromWin32(m_FrameImage.Color)), Color.White, Color.Black))
                    Dim cw As Single = g.MeasureString(m_Caption, f).Width
                    g.DrawString(m_Caption, f, b, (sz.Width - cw) / 2, 2)
                End Using
            End If

            Using b As New SolidBrush(m_PlotAreaColor)
                g.FillRectangle(b, r)
            End Using

            ' Grid
            Dim xa As CWAxis = m_Axes.Item(1)
            DrawGrid(g, xa, r, True)
            For i As Integer = 2 To m_Axes.Count
                DrawGrid(g, m_Axes.Item(i), r, False)
            Next

            ' Plots
            Dim oldClip As Region = g.Clip
            g.SetClip(r)
            g.SmoothingMode = SmoothingMode.None
            For Each p As CWPlot In m_Plots
                If p.Visible AndAlso p.FillToBase AndAlso p.PointCount > 0 Then DrawFill(g, p, r)
            Next
            For Each p As CWPlot In m_Plots
                If p.Visible AndAlso p.PointCount > 0 Then DrawPlot(g, p, r)
            Next
            ' Cursors
            For Each c As CWCursor In m_Cursors
                If c.Visible Then DrawCursor(g, c, r)
            Next
            ' Annotations
            For Each a As CWAnnotation In m_Annotations
                If a.Visible Then DrawAnnotation(g, a, r)
            Next
            ' Rubber band
            If m_Track = TrackKind.Zoom AndAlso m_Moved Then
                Using pen As New Pen(Color.White)
                    pen.DashStyle = DashStyle.Dash
                    g.DrawRectangle(pen, ZoomRect(r))
                End Using
            End If
            g.Clip = oldClip

            If m_PlotAreaImage.Visible Then
                Using pen As New Pen(Color.Gray)
                    g.DrawRectangle(pen, r.Left, r.Top, r.Width, r.Height)
                End Using
            End If

            ' Axis labels and ticks
            DrawXAxis(g, xa, r, f, fh)
            Dim leftOff As Integer = 0, rightOff As Integer = 0
            For i As Integer = 2 To m_Axes.Count
                Dim a As CWAxis = m_Axes.Item(i)
                Dim w As Integer = LabelColumnWidth(g, a, f)
                If a.Labels.Left OrElse a.Ticks.Left Then
                    DrawYAxis(g, a, r, f, fh, True, leftOff, w)
                    If a.Labels.Left Then leftOff += w + 6
                End If
                If a.Labels.Right OrElse a.Ticks.Right Then
                    DrawYAxis(g, a, r, f, fh, False, rightOff, w)
                    If a.Labels.Right Then rightOff += w + 6
                End If
            Next

            If m_FrameStyle <> CWGraphFrameStyles.CWGraphFrameNone Then
                Using pen As New Pen(Color.DimGray)
                    g.DrawRectangle(pen, 0, 0, sz.Width - 1, sz.Height - 1)
                End Using
            End If
        End Sub

        Private Shared Function IsDark(ByVal c As Color) As Boolean
            Return (c.R * 0.3 + c.G * 0.59 + c.B * 0.11) < 128
        End Function

        Private Sub DrawGrid(ByVal g As Graphics, ByVal a As CWAxis, ByVal r As Rectangle, ByVal isX As Boolean)
            Dim n As Integer = a.Ticks.MajorDivisions
            Dim m As Integer = a.Ticks.MinorDivisions
            If a.Ticks.MinorGrid AndAlso m > 1 Then
                Using pen As New Pen(CWGraphPart.FromWin32(a.Ticks.MinorGridColor))
                    pen.DashStyle = DashStyle.Dot
                    For i As Integer = 0 To n * m
                        If i Mod m = 0 Then Continue For
                        Dim t As Double = i / (n * m)
                        If isX Then
                            Dim px As Single = CSng(r.Left + t * r.Width)
                            g.DrawLine(pen, px, r.Top, px, r.Bottom)
                        Else
                            Dim py As Single = CSng(r.Bottom - t * r.Height)
                            g.DrawLine(pen, r.Left, py, r.Right, py)
                        End If
                    Next
                End Using
            End If
            If a.Ticks.MajorGrid Then
                Using pen As New Pen(CWGraphPart.FromWin32(a.Ticks.MajorGridColor))
                    For i As Integer = 0 To n
                        Dim t As Double = i / n
                        If isX Then
                            Dim px As Single = CSng(r.Left + t * r.Width)
                            g.DrawLine(pen, px, r.Top, px, r.Bottom)
                        Else
                            Dim py As Single = CSng(r.Bottom - t * r.Height)
                            g.DrawLine(pen, r.Left, py, r.Right, py)
                        End If
                    Next
                End Using
            End If
        End Sub

        Private Sub DrawXAxis(ByVal g As Graphics, ByVal a As CWAxis, ByVal r As Rectangle, ByVal f As Font, ByVal fh As Single)
            Dim n As Integer = a.Ticks.MajorDivisions
            Dim vals() As Double = TickValues(a)
            Using b As New SolidBrush(CWGraphPart.FromWin32(a.Labels.Color)), pen As New Pen(CWGraphPart.FromWin32(a.Labels.Color))
                For i As Integer = 0 To n
                    Dim px As Single = CSng(r.Left + r.Width * i / n)
                    If a.Ticks.Below Then g.DrawLine(pen, px, r.Bottom, px, r.Bottom + 3)
                    If a.Ticks.Above Then g.DrawLine(pen, px, r.Top, px, r.Top - 3)
                    Dim s As String = a.FormatValue(vals(i))
                    Dim w As Single = g.MeasureString(s, f).Width
                    If a.Labels.Below Then g.DrawString(s, f, b, px - w / 2, r.Bottom + 4)
                    If a.Labels.Above Then g.DrawString(s, f, b, px - w / 2, r.Top - fh - 4)
                Next
            End Using
        End Sub

        Private Sub DrawYAxis(ByVal g As Graphics, ByVal a As CWAxis, ByVal r As Rectangle, ByVal f As Font, ByVal fh As Single, ByVal onLeft As Boolean, ByVal offset As Integer, ByVal colWidth As Integer)
            Dim n As Integer = a.Ticks.MajorDivisions
            Dim vals() As Double = TickValues(a)
            Using b As New SolidBrush(CWGraphPart.FromWin32(a.Labels.Color)), pen As New Pen(CWGraphPart.FromWin32(a.Labels.Color))
                For i As Integer = 0 To n
                    Dim py As Single = CSng(r.Bottom - r.Height * i / n)
                    Dim s As String = a.FormatValue(vals(i))
                    Dim w As Single = g.MeasureString(s, f).Width
                    If onLeft Then
                        If a.Ticks.Left Then g.DrawLine(pen, r.Left - 3 - offset, py, r.Left - offset, py)
                        If a.Labels.Left Then g.DrawString(s, f, b, r.Left - offset - 4 - w, py - fh / 2)
                    Else
                        If a.Ticks.Right Then g.DrawLine(pen, r.Right + offset, py, r.Right + 3 + offset, py)
                        If a.Labels.Right Then g.DrawString(s, f, b, r.Right + offset + 4 + (colWidth - w), py - fh / 2)
                    End If
                Next
            End Using
        End Sub

        Private Function MakePen(ByVal p As CWPlot) As Pen
            Dim pen As New Pen(CWGraphPart.FromWin32(p.LineColor), p.LineWidth)
            Select Case p.LineStyle
                Case CWLineStyles.CWLineStyleDash : pen.DashStyle = DashStyle.Dash
                Case CWLineStyles.CWLineStyleDot : pen.DashStyle = DashStyle.Dot
                Case CWLineStyles.CWLineStyleDashDot : pen.DashStyle = DashStyle.DashDot
            End Select
            Return pen
        End Function

        ''' <summary>Draws the plot as lines, broken wherever a value is NaN.</summary>
        Private Sub DrawPlot(ByVal g As Graphics, ByVal p As CWPlot, ByVal r As Rectangle)
            If p.LineStyle = CWLineStyles.CWLineStyleNone Then Exit Sub
            Using pen As Pen = MakePen(p)
                Dim pts As New List(Of PointF)
                For i As Integer = 0 To p.PointCount - 1
                    Dim yv As Double = p.Y(i)
                    If Double.IsNaN(yv) OrElse Double.IsNaN(p.X(i)) Then
                        FlushLine(g, pen, pts) : Continue For
                    End If
                    pts.Add(New PointF(XToPix(p.X(i), r), YToPix(p.YAxis, yv, r)))
                Next
                FlushLine(g, pen, pts)
            End Using
        End Sub

        Private Shared Sub FlushLine(ByVal g As Graphics, ByVal pen As Pen, ByVal pts As List(Of PointF))
            If pts.Count = 1 Then
                g.DrawRectangle(pen, pts(0).X, pts(0).Y, 1, 1)
            ElseIf pts.Count > 1 Then
                g.DrawLines(pen, pts.ToArray())
            End If
            pts.Clear()
        End Sub

        ''' <summary>Fills between the plot and its base plot (or the bottom of the plot area).</summary>
        Private Sub DrawFill(ByVal g As Graphics, ByVal p As CWPlot, ByVal r As Rectangle)
            Dim poly As New List(Of PointF)
            For i As Integer = 0 To p.PointCount - 1
                If Double.IsNaN(p.Y(i)) Then Continue For
                poly.Add(New PointF(XToPix(p.X(i), r), YToPix(p.YAxis, p.Y(i), r)))
            Next
            If poly.Count < 2 Then Exit Sub
            Dim bp As CWPlot = p.BasePlot
            If bp IsNot Nothing AndAlso bp.PointCount > 0 Then
                For i As Integer = bp.PointCount - 1 To 0 Step -1
                    If Double.IsNaN(bp.Y(i)) Then Continue For
                    poly.Add(New PointF(XToPix(bp.X(i), r), YToPix(bp.YAxis, bp.Y(i), r)))
                Next
            Else
                poly.Add(New PointF(poly(poly.Count - 1).X, r.Bottom))
                poly.Add(New PointF(poly(0).X, r.Bottom))
            End If
            Using b As New SolidBrush(CWGraphPart.FromWin32(p.FillColor))
                g.FillPolygon(b, poly.ToArray())
            End Using
        End Sub

        Private Function CursorPoint(ByVal c As CWCursor, ByVal r As Rectangle) As PointF
            Dim yAxis As CWAxis = If(c.Plot IsNot Nothing, c.Plot.YAxis, m_Axes.Item(2))
            Return New PointF(XToPix(c.XPosition, r), YToPix(yAxis, c.YPosition, r))
        End Function

        Private Sub DrawCursor(ByVal g As Graphics, ByVal c As CWCursor, ByVal r As Rectangle)
            Dim pt As PointF = CursorPoint(c, r)
            Dim col As Color = CWGraphPart.FromWin32(c.Color)
            Using pen As New Pen(col)
                If c.CrosshairStyle = CWCrosshairStyles.CWCrosshairStyleXLine Then
                    g.DrawLine(pen, pt.X, r.Top, pt.X, r.Bottom)
                ElseIf c.CrosshairStyle = CWCrosshairStyles.CWCrosshairStyleYLine Then
                    g.DrawLine(pen, r.Left, pt.Y, r.Right, pt.Y)
                End If
                If c.PointStyle = CWPointStyles.CWPointStyleSquare Then
                    If c.Plot Is Nothing OrElse (c.Plot.PointCount > 0 AndAlso c.Plot.Visible) Then
                        If c.Plot IsNot Nothing Then pen.Color = CWGraphPart.FromWin32(c.Plot.LineColor)
                        g.DrawRectangle(pen, pt.X - 3, pt.Y - 3, 6, 6)
                    End If
                End If
            End Using
        End Sub

        Private Sub DrawAnnotation(ByVal g As Graphics, ByVal a As CWAnnotation, ByVal r As Rectangle)
            ' Anchor: a plot point when snapped to one, else the caption's coordinates.
            Dim anchor As PointF
            Dim hasAnchor As Boolean = False
            If a.Plot IsNot Nothing AndAlso a.SnapMode = CWCursorSnapModes.CWCursorSnapToPoint Then
                If a.Plot.PointCount = 0 OrElse Not a.Plot.Visible Then Exit Sub
                Dim i As Integer = Math.Min(a.PointIndex, a.Plot.PointCount - 1)
                If Double.IsNaN(a.Plot.Y(i)) Then Exit Sub
                anchor = New PointF(XToPix(a.Plot.X(i), r), YToPix(a.Plot.YAxis, a.Plot.Y(i), r))
                hasAnchor = True
            End If

            If a.Shape.Type = CWShapeTypes.CWShapeImage AndAlso hasAnchor Then
                Dim img As CWImage = a.Shape.Image.CWImage
                Dim ew As Integer = 25, eh As Integer = 25
                If a.Shape.XCoords.Length >= 2 Then ew = CInt(Math.Abs(a.Shape.XCoords(1) - a.Shape.XCoords(0)))
                If a.Shape.YCoords.Length >= 2 Then eh = CInt(Math.Abs(a.Shape.YCoords(1) - a.Shape.YCoords(0)))
                If img.Picture IsNot Nothing Then
                    Dim w As Integer = If(img.Stretch, ew, Math.Min(ew, img.Picture.Width))
                    Dim h As Integer = If(img.Stretch, eh, Math.Min(eh, img.Picture.Height))
                    ' The picture sits above its point, centred on it.
                    Dim dest As New Rectangle(CInt(anchor.X - w / 2), CInt(anchor.Y - h), w, h)
                    If img.Transparent Then
                        Using ia As New ImageAttributes()
                            Dim tc As Color = CWGraphPart.FromWin32(img.TransparentColor)
                            ia.SetColorKey(tc, tc)
                            g.DrawImage(img.Picture, dest, 0, 0, w, h, GraphicsUnit.Pixel, ia)
                        End Using
                    Else
                        g.DrawImage(img.Picture, dest, 0, 0, w, h, GraphicsUnit.Pixel)
                    End If
                Else
                    ' No picture file: a small triangle in the plot's colour pointing at the point.
                    Using b As New SolidBrush(CWGraphPart.FromWin32(a.Plot.LineColor))
                        g.FillPolygon(b, New PointF() {New PointF(anchor.X - 5, anchor.Y - 12), New PointF(anchor.X + 5, anchor.Y - 12), New PointF(anchor.X, anchor.Y - 3)})
                    End Using
                End If
            End If

            Dim text As String = a.Caption.Text
            If text = "" Then Exit Sub
            Dim cp As PointF
            If a.Caption.HasCoordinates Then
                If a.CoordinateType = CWCoordinateTypes.CWCoordMinPixels Then
                    cp = New PointF(CSng(r.Left + a.Caption.XCoord), CSng(r.Top + a.Caption.YCoord))
                Else
                    cp = New PointF(XToPix(a.Caption.XCoord, r), YToPix(m_Axes.Item(2), a.Caption.YCoord, r))
                End If
            ElseIf hasAnchor Then
                cp = New PointF(anchor.X, anchor.Y - 28)
            Else
                cp = New PointF(r.Left + 4, r.Top + 4)
            End If
            Using f As Font = a.Caption.Font.ToFont(), b As New SolidBrush(CWGraphPart.FromWin32(a.Caption.Color))
                Dim w As Single = g.MeasureString(text, f).Width
                Dim x As Single = cp.X
                Select Case a.Caption.Alignment
                    Case CWAlignments.CWAlignRightWrap
                        x = Math.Min(cp.X, r.Right - 2) - w
                    Case CWAlignments.CWAlignHorzCenter
                        x = cp.X - w / 2
                End Select
                x = Math.Max(x, r.Left + 1)
                g.DrawString(text, f, b, x, cp.Y)
            End Using
        End Sub
#End Region

#Region "Mouse tracking"
        Private Shared Function ButtonCode(ByVal b As MouseButtons) As Short
            Dim r As Short = 0
            If (b And MouseButtons.Left) <> 0 Then r = r Or 1S
            If (b And MouseButtons.Right) <> 0 Then r = r Or 2S
            If (b And MouseButtons.Middle) <> 0 Then r = r Or 4S
            Return r
        End Function
        Private Shared Function ShiftCode() As Short
            Dim r As Short = 0
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then r = r Or 1S
            If (Control.ModifierKeys And Keys.Control) <> 0 Then r = r Or 2S
            If (Control.ModifierKeys And Keys.Alt) <> 0 Then r = r Or 4S
            Return r
        End Function

        Private Function ZoomRect(ByVal r As Rectangle) As Rectangle
            Dim x1 As Integer = Math.Min(m_DownPt.X, m_CurPt.X), x2 As Integer = Math.Max(m_DownPt.X, m_CurPt.X)
            Dim y1 As Integer = Math.Min(m_DownPt.Y, m_CurPt.Y), y2 As Integer = Math.Max(m_DownPt.Y, m_CurPt.Y)
            Select Case m_TrackMode
                Case CWGraphTrackModes.CWGraphTrackZoomX : y1 = r.Top : y2 = r.Bottom
                Case CWGraphTrackModes.CWGraphTrackZoomY : x1 = r.Left : x2 = r.Right
            End Select
            x1 = Math.Max(x1, r.Left) : x2 = Math.Min(x2, r.Right)
            y1 = Math.Max(y1, r.Top) : y2 = Math.Min(y2, r.Bottom)
            Return New Rectangle(x1, y1, Math.Max(0, x2 - x1), Math.Max(0, y2 - y1))
        End Function

        Private Function PlotRect() As Rectangle
            Using g As Graphics = Me.CreateGraphics()
                ApplyAutoScale()
                Return ComputePlotRect(g, Me.ClientSize)
            End Using
        End Function

        Private Function HitCursor(ByVal pt As Point, ByVal r As Rectangle) As Integer
            For i As Integer = m_Cursors.Count To 1 Step -1
                Dim c As CWCursor = m_Cursors.Item(i)
                If Not c.Visible OrElse Not c.Enabled Then Continue For
                If c.Plot IsNot Nothing AndAlso c.Plot.PointCount = 0 Then Continue For
                Dim cp As PointF = CursorPoint(c, r)
                If c.CrosshairStyle = CWCrosshairStyles.CWCrosshairStyleXLine Then
                    If Math.Abs(cp.X - pt.X) <= 4 Then Return i
                ElseIf Math.Abs(cp.X - pt.X) <= 6 AndAlso Math.Abs(cp.Y - pt.Y) <= 8 Then
                    Return i
                End If
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Mouse events here come from these WinForms overrides. A generated AxHost wrapper raises
        ''' them when the hosted ActiveX control fires its own events.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Handlers run before any tracking starts.
            RaiseEvent MouseDownEvent(Me, New _DCWGraphEvents_MouseDownEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y))
            m_Track = TrackKind.None
            m_Moved = False
            m_DownPt = e.Location : m_CurPt = e.Location
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim r As Rectangle = PlotRect()
            Select Case m_TrackMode
                Case CWGraphTrackModes.CWGraphTrackSelectPlot
                    m_TrackCursor = HitCursor(e.Location, r)
                    If m_TrackCursor > 0 Then m_Track = TrackKind.Cursor
                Case CWGraphTrackModes.CWGraphTrackZoomPlotArea, CWGraphTrackModes.CWGraphTrackZoomX, CWGraphTrackModes.CWGraphTrackZoomY
                    If r.Contains(e.Location) Then m_Track = TrackKind.Zoom
                Case CWGraphTrackModes.CWGraphTrackHandDrag
                    If r.Contains(e.Location) Then
                        m_Track = TrackKind.Pan
                        m_PanStart.Clear()
                        For i As Integer = 1 To m_Axes.Count
                            m_PanStart.Add(New Double() {m_Axes.Item(i).Minimum, m_Axes.Item(i).Maximum})
                        Next
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            RaiseEvent MouseMoveEvent(Me, New _DCWGraphEvents_MouseMoveEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y))
            Dim r As Rectangle = m_LastPlotRect
            If r.Width = 0 Then r = PlotRect()
            If r.Contains(e.Location) Then
                RaiseEvent PlotAreaMouseMove(Me, New _DCWGraphEvents_PlotAreaMouseMoveEvent(ButtonCode(e.Button), ShiftCode(), PixToX(e.X, r), PixToY(m_Axes.Item(2), e.Y, r)))
            End If
            If m_Track = TrackKind.None Then Exit Sub
            If Math.Abs(e.X - m_DownPt.X) > 2 OrElse Math.Abs(e.Y - m_DownPt.Y) > 2 Then m_Moved = True
            m_CurPt = e.Location
            Select Case m_Track
                Case TrackKind.Cursor
                    Dim c As CWCursor = m_Cursors.Item(m_TrackCursor)
                    Dim xv As Double = PixToX(Math.Max(r.Left, Math.Min(r.Right, e.X)), r)
                    c.XPosition = xv
                    If Not c.Snapped Then c.YPosition = PixToY(If(c.Plot IsNot Nothing, c.Plot.YAxis, m_Axes.Item(2)), e.Y, r)
                    RaiseEvent CursorChange(Me, New _DCWGraphEvents_CursorChangeEvent(m_TrackCursor, c.XPosition, c.YPosition, True))
                Case TrackKind.Zoom
                    Invalidate()
                Case TrackKind.Pan
                    For i As Integer = 1 To Math.Min(m_Axes.Count, m_PanStart.Count)
                        Dim a As CWAxis = m_Axes.Item(i)
                        Dim s() As Double = m_PanStart(i - 1)
                        Dim d As Double
                        If a.IsXAxis Then
                            d = -(e.X - m_DownPt.X) / Math.Max(1, r.Width) * (s(1) - s(0))
                        Else
                            d = (e.Y - m_DownPt.Y) / Math.Max(1, r.Height) * (s(1) - s(0))
                        End If
                        a.SetMinMax(s(0) + d, s(1) + d)
                    Next
            End Select
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim kind As TrackKind = m_Track
            m_Track = TrackKind.None
            Dim r As Rectangle = m_LastPlotRect
            If r.Width = 0 Then r = PlotRect()
            Select Case kind
                Case TrackKind.Cursor
                    Dim c As CWCursor = m_Cursors.Item(m_TrackCursor)
                    RaiseEvent CursorMouseUp(Me, New _DCWGraphEvents_CursorMouseUpEvent(ButtonCode(e.Button), ShiftCode(), m_TrackCursor, c.XPosition, c.YPosition))
                Case TrackKind.Zoom
                    Dim z As Rectangle = ZoomRect(r)
                    If m_Moved AndAlso z.Width > 2 AndAlso z.Height > 2 Then
                        If m_TrackMode <> CWGraphTrackModes.CWGraphTrackZoomY Then
                            m_Axes.Item(1).SetMinMax(PixToX(z.Left, r), PixToX(z.Right, r))
                        End If
                        If m_TrackMode <> CWGraphTrackModes.CWGraphTrackZoomX Then
                            For i As Integer = 2 To m_Axes.Count
                                Dim a As CWAxis = m_Axes.Item(i)
                                a.SetMinMax(PixToY(a, z.Bottom, r), PixToY(a, z.Top, r))
                            Next
                        End If
                    End If
                    Invalidate()
            End Select
            ' Handlers see the new axis ranges.
            RaiseEvent MouseUpEvent(Me, New _DCWGraphEvents_MouseUpEvent(ButtonCode(e.Button), ShiftCode(), e.X, e.Y))
            If Not m_Moved Then RaiseEvent ClickEvent(Me, EventArgs.Empty)
            m_Moved = False
        End Sub
#End Region

    End Class

End Namespace
