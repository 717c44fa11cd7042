' Stand-in for the user32 RegisterWindowMessageA function (no user32 on Linux): each message name
' gets one id for the life of the process, from the same range as Windows registered messages.
Option Strict On
Option Explicit On

Namespace Win32Api

    Public NotInheritable Class User32

        Private Sub New()
        End Sub

        ''' <summary>First id given out; Windows hands out registered message ids from &amp;HC000 to &amp;HFFFF.</summary>
        Private Const FirstId As Integer = &HC000
        Private Const LastId As Integer = &HFFFF

        Private Shared ReadOnly s_lock As New Object()
        Private Shared ReadOnly s_ids As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Gives the id registered for the name (names compare without regard to case, as in
        ''' Windows), registering it on first use. Returns 0 for an empty name or when the range
        ''' is used up, as the Windows function does on failure.
        ''' </summary>
        Public Shared Function RegisterWindowMessageA(ByVal name As String) As Integer
            If String.IsNullOrEmpty(name) Then Return 0
            SyncLock s_lock
                Dim id As Integer
                If s_ids.TryGetValue(name, id) Then Return id
                id = FirstId + s_ids.Count
                If id > LastId Then Return 0
                s_ids.Add(name, id)
                Return id
            End SyncLock
        End Function
    End Class

End Namespace
