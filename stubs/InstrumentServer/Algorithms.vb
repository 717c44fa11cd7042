' Stand-in for the instrument server's post-processing algorithm set (the smoothing and
' curve-fit plug-ins that LoadAlgoritmSet puts into colSmoothLibrary / colCurveFitLibrary).
' Each class implements exactly one PostProcessingInterfaces interface, since the panels pick
' the algorithm kind from GetType.GetInterfaces(0).
Option Strict On
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.PostProcessingInterfaces

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer.Algorithms

    ''' <summary>
    ''' Centred moving average. The slider sets the half width: slider value k averages the
    ''' 2k+1 points around each point (fewer at the ends). NaN points are skipped; a NaN point
    ''' stays NaN.
    ''' </summary>
    Public Class MovingAverageSmooth
        Implements ISmoothSlider

        Private m_SliderValue As Integer = 2
        Private Const STEP_COUNT As Integer = 24

        Public ReadOnly Property ShortName() As String Implements ISmoothSlider.ShortName
            Get
                Return "Moving Average"
            End Get
        End Property

        Public ReadOnly Property description() As String Implements ISmoothSlider.description
            Get
                Return "Replaces each point with the mean of the points in a window centred on it. " & _
                       "The slider sets the window width (1 to " & (2 * STEP_COUNT + 1).ToString & " points)."
            End Get
        End Property

        Public ReadOnly Property SliderStepCount() As Integer Implements ISmoothSlider.SliderStepCount
            Get
                Return STEP_COUNT
            End Get
        End Property

        Public Property SliderValue() As Integer Implements ISmoothSlider.SliderValue
            Get
                Return m_SliderValue
            End Get
            Set(ByVal Value As Integer)
                If Value < 0 Then Value = 0
                If Value > STEP_COUNT Then Value = STEP_COUNT
                m_SliderValue = Value
            End Set
        End Property

        Public ReadOnly Property WindowWidth() As Integer
            Get
                Return 2 * m_SliderValue + 1
            End Get
        End Property

        Public ReadOnly Property ParameterValue() As String Implements ISmoothSlider.ParameterValue
            Get
                Return WindowWidth.ToString & " points"
            End Get
        End Property

        Public ReadOnly Property ParameterLabel() As String Implements ISmoothSlider.ParameterLabel
            Get
                Return "Window Width"
            End Get
        End Property

        Public Function Smooth(ByVal Data() As Double) As Double() Implements ISmoothSlider.Smooth
            If Data Is Nothing Then Return Nothing
            Dim n As Integer = Data.Length
            Dim result(n - 1) As Double
            Dim half As Integer = m_SliderValue
            For i As Integer = 0 To n - 1
                If Double.IsNaN(Data(i)) Then
                    result(i) = Double.NaN
                    Continue For
                End If
                Dim lo As Integer = Math.Max(0, i - half)
                Dim hi As Integer = Math.Min(n - 1, i + half)
                Dim sum As Double = 0
                Dim count As Integer = 0
                For j As Integer = lo To hi
                    If Not Double.IsNaN(Data(j)) AndAlso Not Double.IsInfinity(Data(j)) Then
                        sum += Data(j)
                        count += 1
                    End If
                Next
                If count > 0 Then result(i) = sum / count Else result(i) = Data(i)
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Plain 3-point smoothing with weights 1/4, 1/2, 1/4 (end points use their one neighbour).
    ''' </summary>
    Public Class ThreePointSmooth
        Implements ISmooth

        Public ReadOnly Property ShortName() As String Implements ISmooth.ShortName
            Get
                Return "3-Point"
            End Get
        End Property

        Public ReadOnly Property description() As String Implements ISmooth.description
            Get
                Return "Weighted 3-point smoothing: each point becomes (previous + 2 x point + next) / 4."
            End Get
        End Property

        Public Function Smooth(ByVal Data() As Double) As Double() Implements ISmooth.Smooth
            If Data Is Nothing Then Return Nothing
            Dim n As Integer = Data.Length
            Dim result(n - 1) As Double
            For i As Integer = 0 To n - 1
                Dim centre As Double = Data(i)
                If Double.IsNaN(centre) Then
                    result(i) = Double.NaN
                    Continue For
                End If
                Dim sum As Double = 2 * centre
                Dim weight As Double = 2
                If i > 0 AndAlso Not Double.IsNaN(Data(i - 1)) Then
                    sum += Data(i - 1)
                    weight += 1
                End If
                If i < n - 1 AndAlso Not Double.IsNaN(Data(i + 1)) Then
                    sum += Data(i + 1)
                    weight += 1
                End If
                result(i) = sum / weight
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Least-squares polynomial fit of a given degree over the valid (non-NaN) points; the fitted
    ''' curve is returned over all points. X is centred and scaled before solving, so high
    ''' wavelengths do not make the normal equations ill-conditioned.
    ''' </summary>
    Public Class PolynomialFit
        Implements ICurveFit

        Private ReadOnly m_Degree As Integer

        Public Sub New(ByVal Degree As Integer)
            If Degree < 1 Then Degree = 1
            m_Degree = Degree
        End Sub

        Public ReadOnly Property Degree() As Integer
            Get
                Return m_Degree
            End Get
        End Property

        Public ReadOnly Property ShortName() As String Implements ICurveFit.ShortName
            Get
                Select Case m_Degree
                    Case 1 : Return "Linear"
                    Case 2 : Return "Quadratic"
                    Case 3 : Return "Cubic"
                    Case Else : Return "Polynomial " & m_Degree.ToString
                End Select
            End Get
        End Property

        Public ReadOnly Property description() As String Implements ICurveFit.description
            Get
                Return "Least-squares fit of a polynomial of degree " & m_Degree.ToString & _
                       " to the trace: y = a0" & If(m_Degree >= 1, " + a1 x", "") & _
                       If(m_Degree >= 2, " + a2 x^2", "") & If(m_Degree >= 3, " + a3 x^3", "") & "."
            End Get
        End Property

        ''' <summary>The coefficients of the last fit, lowest order first, in centred/scaled x.</summary>
        Public Function Fit(ByVal XStart As Double, ByVal XIncrement As Double, ByVal Data() As Double) As Double() Implements ICurveFit.Fit
            If Data Is Nothing Then Return Nothing
            Dim n As Integer = Data.Length
            Dim result(n - 1) As Double
            If n = 0 Then Return result

            ' Collect valid points.
            Dim xs As New List(Of Double)
            Dim ys As New List(Of Double)
            For i As Integer = 0 To n - 1
                Dim y As Double = Data(i)
                If Not Double.IsNaN(y) AndAlso Not Double.IsInfinity(y) Then
                    xs.Add(XStart + XIncrement * i)
                    ys.Add(y)
                End If
            Next
            If xs.Count = 0 Then
                For i As Integer = 0 To n - 1 : result(i) = Double.NaN : Next
                Return result
            End If

            Dim deg As Integer = Math.Min(m_Degree, xs.Count - 1)
            ' Centre and scale x to [-1, 1].
            Dim xMin As Double = Double.MaxValue, xMax As Double = Double.MinValue
            For Each x As Double In xs
                If x < xMin Then xMin = x
                If x > xMax Then xMax = x
            Next
            Dim xMid As Double = (xMin + xMax) / 2
            Dim xHalf As Double = (xMax - xMin) / 2
            If xHalf = 0 Then xHalf = 1

            Dim coeffs() As Double = SolveLeastSquares(xs, ys, deg, xMid, xHalf)

            For i As Integer = 0 To n - 1
                Dim t As Double = (XStart + XIncrement * i - xMid) / xHalf
                Dim v As Double = 0
                For k As Integer = deg To 0 Step -1
                    v = v * t + coeffs(k)
                Next
                result(i) = v
            Next
            Return result
        End Function

        Private Shared Function SolveLeastSquares(ByVal xs As List(Of Double), ByVal ys As List(Of Double), ByVal deg As Integer, ByVal xMid As Double, ByVal xHalf As Double) As Double()
            Dim m As Integer = deg + 1
            ' Normal equations A c = b, A(j,k) = sum t^(j+k), b(j) = sum y t^j
            Dim A(m - 1, m - 1) As Double
            Dim b(m - 1) As Double
            Dim powers(2 * deg) As Double
            For p As Integer = 0 To xs.Count - 1
                Dim t As Double = (xs(p) - xMid) / xHalf
                Dim tp As Double = 1
                For k As Integer = 0 To 2 * deg
                    powers(k) = tp
                    tp *= t
                Next
                For j As Integer = 0 To deg
                    b(j) += ys(p) * powers(j)
                    For k As Integer = 0 To deg
                        A(j, k) += powers(j + k)
                    Next
                Next
            Next

            ' Gaussian elimination with partial pivoting.
            For col As Integer = 0 To m - 1
                Dim pivot As Integer = col
                For r As Integer = col + 1 To m - 1
                    If Math.Abs(A(r, col)) > Math.Abs(A(pivot, col)) Then pivot = r
                Next
                If pivot <> col Then
                    For k As Integer = 0 To m - 1
                        Dim tmp As Double = A(col, k) : A(col, k) = A(pivot, k) : A(pivot, k) = tmp
                    Next
                    Dim tb As Double = b(col) : b(col) = b(pivot) : b(pivot) = tb
                End If
                If Math.Abs(A(col, col)) < 1.0E-300 Then Continue For
                For r As Integer = col + 1 To m - 1
                    Dim f As Double = A(r, col) / A(col, col)
                    If f = 0 Then Continue For
                    For k As Integer = col To m - 1
                        A(r, k) -= f * A(col, k)
                    Next
                    b(r) -= f * b(col)
                Next
            Next
            Dim c(m - 1) As Double
            For r As Integer = m - 1 To 0 Step -1
                Dim s As Double = b(r)
                For k As Integer = r + 1 To m - 1
                    s -= A(r, k) * c(k)
                Next
                If Math.Abs(A(r, r)) < 1.0E-300 Then c(r) = 0 Else c(r) = s / A(r, r)
            Next
            Return c
        End Function
    End Class

End Namespace
