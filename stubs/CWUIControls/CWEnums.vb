' Stand-in for the enumerations of the vendor graph/numeric ActiveX type library (CWUIControlsLib).
' Only the members the program names, plus the neutral defaults the stand-in needs.
Namespace CWUIControlsLib

    Public Enum CWGraphTrackModes As Integer
        CWGraphTrackNone = 0
        CWGraphTrackSelectPlot = 1
        CWGraphTrackZoomPlotArea = 2
        CWGraphTrackZoomX = 3
        CWGraphTrackZoomY = 4
        CWGraphTrackHandDrag = 5
    End Enum

    Public Enum CWGraphFrameStyles As Integer
        CWGraphFrameNone = 0
        CWGraphFrameLine = 1
    End Enum

    Public Enum CWChartStyles As Integer
        ' Strip: the X axis moves along so the newest point sits at its right end.
        CWChartStrip = 0
        ' Scope: when the data reach the end of the X axis the chart starts again at its left.
        CWChartScope = 1
    End Enum

    Public Enum CWLineStyles As Integer
        CWLineStyleNone = 0
        CWLineStyleSolid = 1
        CWLineStyleDash = 2
        CWLineStyleDot = 3
        CWLineStyleDashDot = 4
    End Enum

    Public Enum CWPointStyles As Integer
        CWPointStyleNone = 0
        CWPointStyleSquare = 1
    End Enum

    Public Enum CWCrosshairStyles As Integer
        CWCrosshairStyleNone = 0
        CWCrosshairStyleXLine = 1
        CWCrosshairStyleYLine = 2
    End Enum

    Public Enum CWCursorSnapModes As Integer
        CWCursorSnapFloating = 0
        CWCursorSnapToPoint = 1
    End Enum

    Public Enum CWCoordinateTypes As Integer
        ' Coordinates in axis units.
        CWCoordAxes = 0
        ' Pixels counted from the top left corner of the plot area.
        CWCoordMinPixels = 1
    End Enum

    Public Enum CWShapeTypes As Integer
        CWShapeRectangle = 0
        CWShapeImage = 1
    End Enum

    Public Enum CWAlignments As Integer
        CWAlignLeftWrap = 0
        CWAlignRightWrap = 1
        CWAlignHorzCenter = 2
    End Enum

End Namespace
