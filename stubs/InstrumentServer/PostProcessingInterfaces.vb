' Stand-in for the instrument's post-processing plug-in interfaces (smooth and curve-fit
' algorithms that LoadAlgoritmSet loads). Only what the user interface calls.
Namespace Agilent.RALVITRA.Ag86038x.PostProcessingInterfaces

    ''' <summary>A smoothing algorithm without a parameter.</summary>
    Public Interface ISmooth
        ReadOnly Property ShortName() As String
        ReadOnly Property description() As String
        Function Smooth(ByVal Data() As Double) As Double()
    End Interface

    ''' <summary>A smoothing algorithm whose parameter is set with a slider.</summary>
    Public Interface ISmoothSlider
        ReadOnly Property ShortName() As String
        ReadOnly Property description() As String
        ReadOnly Property SliderStepCount() As Integer
        Property SliderValue() As Integer
        ReadOnly Property ParameterValue() As String
        ReadOnly Property ParameterLabel() As String
        Function Smooth(ByVal Data() As Double) As Double()
    End Interface

    ''' <summary>A curve-fit algorithm: the fitted trace over the same points.</summary>
    Public Interface ICurveFit
        ReadOnly Property ShortName() As String
        ReadOnly Property description() As String
        Function Fit(ByVal XStart As Double, ByVal XIncrement As Double, ByVal Data() As Double) As Double()
    End Interface

End Namespace
