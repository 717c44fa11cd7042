' Stand-in for FPSERVICELib.FPcontrol, the front-panel service (keys and rotary knob). Key presses
' and knob turns are read as lines from standard input and delivered to the main window as the
' registered WM_TS_FPKEY / WM_TS_FPRPG messages.
Option Strict On
Option Explicit On

Imports System.Threading

Namespace FPSERVICELib

    ''' <summary>
    ''' Front-panel control. Lines read from standard input:
    '''   key N       a key press with front-panel key code N (e.g. "key 60")
    '''   knob N      N clicks of the knob, clockwise when N &gt; 0, counter-clockwise when N &lt; 0
    ''' Blank lines and lines starting with '#' are skipped. A key arrives as WM_TS_FPKEY with the
    ''' key code in the high word of LParam; a knob click as WM_TS_FPRPG with WParam 1 (clockwise)
    ''' or -1 (counter-clockwise). Messages go to the application's first open form (its main
    ''' window) while the panel is in dialog mode or key test is on.
    ''' </summary>
    Public Class FPcontrol

        ''' <summary>Value of GetFPMode before SetDialogMode: keys stay with the instrument.</summary>
        Private Const ModeInstrument As Integer = 0
        ''' <summary>Value of GetFPMode after SetDialogMode: keys are sent to the application window.</summary>
        Private Const ModeDialog As Integer = 1
        ''' <summary>Knob clicks are spaced so that the window's 20 ms double-turn filter keeps each of them.</summary>
        Private Const KnobClickSpacingMs As Integer = 30

        Private Shared ReadOnly s_lock As New Object()
        Private Shared s_reader As Thread
        Private Shared s_readerRunning As Boolean
        ''' <summary>The instance whose settings decide delivery (the last one created).</summary>
        Private Shared s_current As FPcontrol

        Private m_keytest As Integer
        Private m_mode As Integer = ModeInstrument

        Private ReadOnly m_wmKey As Integer = Win32Api.User32.RegisterWindowMessageA("WM_TS_FPKEY")
        Private ReadOnly m_wmRpg As Integer = Win32Api.User32.RegisterWindowMessageA("WM_TS_FPRPG")

        Public Sub New()
            SyncLock s_lock
                s_current = Me
                ' One reader for the process: standard input can only be consumed once.
                If s_reader Is Nothing Then
                    s_readerRunning = True
                    s_reader = New Thread(AddressOf ReadInput)
                    s_reader.IsBackground = True
                    s_reader.Name = "FPcontrol stdin reader"
                    s_reader.Start()
                End If
            End SyncLock
        End Sub

        ''' <summary>Key test mode: when non-zero every key is passed to the application window.</summary>
        Public Property keytest() As Integer
            Get
                Return m_keytest
            End Get
            Set(ByVal value As Integer)
                m_keytest = value
            End Set
        End Property

        ''' <summary>True while the key source (standard input) is open.</summary>
        Public ReadOnly Property KeysOn() As Boolean
            Get
                Return s_readerRunning
            End Get
        End Property

        ''' <summary>0 = keys handled by the instrument, 1 = dialog mode (keys sent to the application).</summary>
        Public Function GetFPMode() As Integer
            Return m_mode
        End Function

        ''' <summary>Switches to dialog mode, in which keys and knob turns are sent to the application window.</summary>
        Public Sub SetDialogMode()
            m_mode = ModeDialog
        End Sub

        Private ReadOnly Property Delivering() As Boolean
            Get
                Return m_mode = ModeDialog OrElse m_keytest <> 0
            End Get
        End Property

        Private Shared Sub ReadInput()
            Try
                Do
                    Dim line As String = Console.In.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim target As FPcontrol
                    SyncLock s_lock
                        target = s_current
                    End SyncLock
                    If target IsNot Nothing Then target.HandleLine(line)
                Loop
            Catch ex As Exception
                Console.Error.WriteLine("FPcontrol: input stopped - " & ex.Message)
            Finally
                s_readerRunning = False
            End Try
        End Sub

        Private Sub HandleLine(ByVal line As String)
            Dim text As String = line.Trim()
            If text.Length = 0 OrElse text.StartsWith("#") Then Return
            Dim parts As String() = text.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim n As Integer
            If parts.Length <> 2 OrElse Not Integer.TryParse(parts(1), n) Then
                Console.Error.WriteLine("FPcontrol: not understood: '" & text & "' (use 'key N' or 'knob N')")
                Return
            End If
            If Not Delivering Then
                Console.Error.WriteLine("FPcontrol: front panel not in dialog mode, ignored: " & text)
                Return
            End If
            Select Case parts(0).ToLowerInvariant()
                Case "key"
                    If n < 0 OrElse n > &H7FFF Then
                        Console.Error.WriteLine("FPcontrol: key code out of range: " & text)
                        Return
                    End If
                    ' The window takes the key code from the high word of LParam.
                    Post(m_wmKey, IntPtr.Zero, New IntPtr(CLng(n) << 16))
                Case "knob", "rpg"
                    Dim direction As New IntPtr(If(n > 0, 1, -1))
                    For i As Integer = 1 To Math.Abs(n)
                        If i > 1 Then Thread.Sleep(KnobClickSpacingMs)
                        Post(m_wmRpg, direction, IntPtr.Zero)
                    Next
                Case Else
                    Console.Error.WriteLine("FPcontrol: not understood: '" & text & "' (use 'key N' or 'knob N')")
            End Select
        End Sub

        ''' <summary>Queues the message for the main window's message handler on its UI thread.</summary>
        Private Shared Sub Post(ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr)
            Try
                Dim window As Form = Nothing
                If Application.OpenForms.Count > 0 Then window = Application.OpenForms(0)
                If window Is Nothing OrElse window.IsDisposed OrElse Not window.IsHandleCreated Then
                    Console.Error.WriteLine("FPcontrol: no window to receive the front-panel message")
                    Return
                End If
                window.BeginInvoke(New Action(Of Form, Integer, IntPtr, IntPtr)(AddressOf Dispatch), window, msg, wParam, lParam)
            Catch ex As Exception
                Console.Error.WriteLine("FPcontrol: could not deliver the front-panel message - " & ex.Message)
            End Try
        End Sub

        Private Shared Sub Dispatch(ByVal window As Form, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr)
            If window.IsDisposed Then Return
            Dim m As Message = Message.Create(window.Handle, msg, wParam, lParam)
            window.WindowTarget.OnMessage(m)
        End Sub
    End Class

End Namespace
