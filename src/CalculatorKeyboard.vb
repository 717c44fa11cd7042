Imports System.ComponentModel

''' <summary>
''' Phone-style text entry into TextControl. Repeated presses of the same button cycle one
''' selected, pending character in place. A different button or a one-second pause commits it.
''' </summary>
Public Class CalculatorKeyboard
    Inherits System.ComponentModel.Component


#Region "Component Code"

#Region " Component Designer generated code "

    ''' <summary>
    ''' TextControl must be set before alpha(Integer) is called, or it throws.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer, ByVal TextControl As TextBox)
        Me.New(Container)
        m_Text = TextControl
    End Sub

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Timers.Timer
        Me.components.Add(Me.Timer1)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

#End Region


#Region "Properties and Data"

    Public Property TextControl() As TextBox
        Get
            Return m_Text
        End Get
        Set(ByVal Value As TextBox)
            m_Text = Value
        End Set
    End Property
    Private m_Text As TextBox

    Dim AlphaKeyCycle As Boolean
    Dim AlphaKeyState As Integer
    Dim AlphaLastButton As Integer
    Dim TimerRestarted As Date

    Friend WithEvents Timer1 As System.Timers.Timer

#End Region

#Region "Methods"

    Public Sub alpha(ByVal num As Integer)
        If m_Text Is Nothing Then
            Throw New System.ApplicationException("Must set the TextControl property so that output can be displayed")
        End If

        Try
            Dim newChar As Char

            'Restart the timeout
            Me.Timer1.Interval = 1000
            Timer1.Enabled = False
            Timer1.Enabled = True
            TimerRestarted = Now

            ' A different button commits the pending character by moving the cursor past it
            ' and starting its own cycle at state 0.
            If AlphaLastButton <> num Then
                AlphaKeyState = 0
                If AlphaKeyCycle Then
                    'Take the selection out of the last cycle.  On the fast paths, this is done below
                    AlphaKeyCycle = False
                    'If the selection is visible, move the cursor
                    m_Text.SelectionStart = m_Text.SelectionStart + 1
                    m_Text.SelectionLength = 0
                End If
            End If

            'Fast path if we are entering numbers.  It should be faster to have a fast path.  Worth it?
            RemoveSelection()
            ' Each button cycles three letters and then a digit, e.g. button 0 gives A, B, C,
            ' 7. Button 8 gives Y, Z, 3, and button -1 gives _, \, :, 0.
            If AlphaKeyState = 3 Then
                Select Case num
                    Case 6
                        newChar = "1"
                    Case 7
                        newChar = "2"
                    Case 8
                        newChar = "3"
                    Case 3
                        newChar = "4"
                    Case 4
                        newChar = "5"
                    Case 5
                        newChar = "6"
                    Case 0
                        newChar = "7"
                    Case 1
                        newChar = "8"
                    Case 2
                        newChar = "9"
                    Case -1
                        newChar = "0"
                End Select
            Else
                If num = -1 Then
                    Select Case AlphaKeyState
                        Case 0
                            newChar = "_"
                        Case 1
                            newChar = "\"
                        Case 2
                            newChar = ":"
                        Case Else
                            Throw New System.ApplicationException("Calculator Keyboard has invalid character set for the zero key")
                    End Select
                Else
                    ' The letter is 'A' + num * 3 + state. For example, num 2 with state 1
                    ' gives 'H'.
                    newChar = Chr(Asc("A") + num * 3 + AlphaKeyState)
                End If
            End If

            'Get the current location of the cursor and remove previously selected text

                With m_Text
                    Dim i As Integer = .SelectionStart
                    Dim leftText As String = m_Text.Text.Substring(0, i)
                    Dim rightText As String = m_Text.Text.Substring(i, m_Text.Text.Length - i)

                    If AlphaKeyCycle Then
                        ' The state is advanced after the character is chosen, so it always
                        ' names the next character in the cycle. Button 8 jumps from 1 to 3
                        ' because it has only two letters.
                        If AlphaKeyState = 3 Then
                            AlphaKeyState = 0
                        ElseIf AlphaKeyState = 1 And num = 8 Then
                            'we are skipping over the '^' so that we can get to the '_'
                            AlphaKeyState = AlphaKeyState + 2
                        Else
                            AlphaKeyState = AlphaKeyState + 1
                        End If

                        .Text = leftText & newChar & rightText
                        .SelectionStart = i
                    Else
                        .Text = leftText & newChar & rightText
                        .SelectionStart = i
                        AlphaKeyState = AlphaKeyState + 1
                    End If

                    ' The new character stays selected to mark it pending. The next press of
                    ' the same button removes it through RemoveSelection.
                    .SelectionLength = 1
                    .Select()
                    .Focus()
                    AlphaKeyCycle = True
                    AlphaLastButton = num
                End With
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The pending character is committed first so the keystrokes are not typed over it.
    ''' SendKeys treats characters such as + ^ % ~ and braces as key codes, not as literal text.
    ''' </summary>
    Public Sub alpha(ByVal character As String)
        m_Text.Select()

        CommitPendingCharacter()

        SendKeys.Send(character)
    End Sub

    Private Sub RemoveSelection()
        'Erase the selection
        Dim cursor As Integer
        With m_Text
            cursor = .SelectionStart
            .Text = .Text.Remove(.SelectionStart, .SelectionLength)
            .SelectionStart = cursor
        End With
    End Sub

    ''' <summary>
    ''' The timer keeps firing every second. CommitPendingCharacter does nothing when no cycle
    ''' is pending.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        If Not m_Text Is Nothing AndAlso m_Text.InvokeRequired Then
            ' A tick from before the last restart reaches the UI thread late and must not commit
            ' the character of the press that restarted the timer.
            m_Text.BeginInvoke(New MethodInvoker(Sub() If e.SignalTime >= TimerRestarted Then CommitPendingCharacter()))
            Return
        End If
        CommitPendingCharacter()
    End Sub

    Private Sub CommitPendingCharacter()
        ' The guard means only the first call after a press moves the cursor, so repeated
        ' calls are harmless.
        If AlphaKeyCycle Then
            AlphaKeyCycle = False
            AlphaKeyState = 0
            m_Text.SelectionStart = m_Text.SelectionStart + 1
            m_Text.SelectionLength = 0
        End If
    End Sub

#End Region

End Class
