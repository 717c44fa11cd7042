Imports System.Threading
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

''' <summary>
''' Starts the program once for all tests, the way its users start it: modStartUp.main on a UI
''' thread of its own, with the instrument stand-in; waits until initialisation is complete and
''' the display is idle. Tests reach the program's objects through modStartUp and run UI work
''' on its thread with OnUI.
''' </summary>
Public Class ProgramFixture
    Public Shared ReadOnly RemotingPort As Integer = 18086
    Private Shared m_Thread As Thread

    Public Sub New()
        If m_Thread IsNot Nothing Then Exit Sub
        Environment.SetEnvironmentVariable("ODA_REMOTING_PORT", RemotingPort.ToString())
        ' The test host is the executable here: the program's files lie beside the tests instead.
        GetType(modStartUp).GetField("AppInitialPath").SetValue(Nothing, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        m_Thread = New Thread(AddressOf modStartUp.main)
        m_Thread.IsBackground = True
        m_Thread.SetApartmentState(ApartmentState.STA)
        m_Thread.Start()
        WaitFor(Function() IsIdle(), 90)
    End Sub

    ''' <summary>Initialisation finished, splash gone, main window shown, engine idle.</summary>
    Public Shared Function IsIdle() As Boolean
        If modStartUp.UIManager Is Nothing OrElse modStartUp.InstServer Is Nothing Then Return False
        If modStartUp.SplashSceen IsNot Nothing Then Return False
        Return OnUI(Function() MainForm.Visible AndAlso MainForm.tbtnStart.Enabled) AndAlso
            modStartUp.InstServer.EngineState = enumEngineState.Idle
    End Function

    ''' <summary>Polls until the condition holds; fails the test after the given seconds.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 30)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Try
                If condition() Then Exit Sub
            Catch ex As Exception
            End Try
            If DateTime.Now > limit Then Throw New TimeoutException("Condition not met within " & seconds & " s")
            Thread.Sleep(50)
        Loop
    End Sub

    Public Shared Function OnUI(Of T)(ByVal work As Func(Of T)) As T
        Return DirectCast(MainForm.Invoke(work), T)
    End Function

    Public Shared Sub OnUI(ByVal work As Action)
        MainForm.Invoke(work)
    End Sub

    ''' <summary>Presses Measure and waits for the new results and the idle display.</summary>
    Public Shared Sub Measure()
        Dim before As DateTime = InstServer.MeasState.MeasurementObj.Results.Time
        Press(KeyCodes.FPKEY.ACTION_MEASURE)
        WaitFor(Function() InstServer.MeasState.MeasurementObj.Results.Time <> before AndAlso IsIdle(), 30)
    End Sub

    ''' <summary>Presses a front-panel key (KeyCodes.vb) as the menus do, on the UI thread.</summary>
    Public Shared Sub Press(ByVal keycode As Integer)
        OnUI(Sub() UIManager.AnnounceButtonPress(keycode))
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
