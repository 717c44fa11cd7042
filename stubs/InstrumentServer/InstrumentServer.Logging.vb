' Stand-in for the instrument server's status log (part of InstrumentServer.InstrumentServer):
' LogStatus raises NewStatus, the user interface stores the entry back through
' PrivateInsertStatusLogEntry, and StatusLogEntries hands the log out oldest first.
Option Strict On
Option Explicit On

Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer

    Partial Public Class InstrumentServer

        ''' <summary>Most messages the log keeps; once exceeded, the overflow notice is kept below them.</summary>
        Public Const MaxStatusLogEntries As Integer = 500

        ''' <summary>The oldest entry once older entries have been displaced (the status row looks for this text).</summary>
        Public Const MaxEntriesExceededSummary As String = "Maximum Entries Exceeded. Oldest messages displaced by new messages."

        Private ReadOnly m_StatusLog As New List(Of StatusEntry)
        Private ReadOnly m_StatusLock As New Object

        ''' <summary>
        ''' Reports a status message: raises NewStatus (whose handler stores it). Never throws,
        ''' since it is called from Catch blocks.
        ''' </summary>
        Public Sub LogStatus(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            Try
                If Summary Is Nothing Then Summary = ""
                If Details Is Nothing Then Details = ""
                Console.WriteLine("[" & MessageType.ToString & "] " & Summary)
                RaiseEvent NewStatus(MessageType, Summary, Details, Attention, EventLog)
            Catch ex As Exception
                Try
                    Console.WriteLine("LogStatus: status handler failed: " & ex.Message)
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>Reports a status message without details, attention or event-log entry.</summary>
        Public Sub LogStatus(ByVal Summary As String, ByVal MessageType As EventLogEntryType)
            LogStatus(MessageType, Summary, "", False, False)
        End Sub

        ''' <summary>Internal logging (same as LogStatus).</summary>
        Friend Sub SafeLog(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            LogStatus(MessageType, Summary, Details, Attention, EventLog)
        End Sub

        ''' <summary>
        ''' Stores an entry in the status log (the user interface calls this from its NewStatus
        ''' handler). When the log is full the oldest message gives way, and the oldest entry
        ''' becomes the "Maximum Entries Exceeded" notice.
        ''' </summary>
        Public Sub PrivateInsertStatusLogEntry(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            Try
                InsertEntry(MessageType, Summary, Details, Attention, EventLog)
                If EventLog Then WriteToSystemEventLog(MessageType, Summary, Details)
            Catch
            End Try
        End Sub

        Private Sub InsertEntry(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String, ByVal Attention As Boolean, ByVal EventLog As Boolean)
            SyncLock m_StatusLock
                m_StatusLog.Add(New StatusEntry(MessageType, If(Summary, ""), If(Details, ""), Attention, EventLog))
                If m_StatusLog.Count > MaxStatusLogEntries Then
                    If m_StatusLog(0).Summary = MaxEntriesExceededSummary Then
                        ' Keep the notice, drop the oldest real message after it.
                        m_StatusLog.RemoveAt(1)
                    Else
                        ' First overflow: the notice takes the oldest message's place (the status
                        ' row mirrors this: it replaces its bottom item with the notice).
                        m_StatusLog(0) = New StatusEntry(EventLogEntryType.Warning, MaxEntriesExceededSummary, _
                            "The status log keeps the " & MaxStatusLogEntries.ToString & " newest messages.", False, False)
                    End If
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' The status log, oldest first. Never empty: a cleared log holds its "Cleared Status
        ''' Log" entry.
        ''' </summary>
        Public ReadOnly Property StatusLogEntries() As StatusEntry()
            Get
                SyncLock m_StatusLock
                    If m_StatusLog.Count = 0 Then
                        m_StatusLog.Add(New StatusEntry(EventLogEntryType.Information, "Cleared Status Log", "", False, False))
                    End If
                    Return m_StatusLog.ToArray()
                End SyncLock
            End Get
        End Property

        ''' <summary>Empties the status log and reports "Cleared Status Log".</summary>
        Public Sub ClearStatusLog()
            SyncLock m_StatusLock
                m_StatusLog.Clear()
            End SyncLock
            LogStatus(EventLogEntryType.Information, "Cleared Status Log", "The status log was cleared " & DateTime.Now.ToString("G") & ".", False, False)
        End Sub

        ''' <summary>Entries flagged for the event log go to the console here (no Windows event log).</summary>
        Private Shared Sub WriteToSystemEventLog(ByVal MessageType As EventLogEntryType, ByVal Summary As String, ByVal Details As String)
            Try
                Console.Error.WriteLine("EventLog [" & MessageType.ToString & "] " & Summary & If(String.IsNullOrEmpty(Details), "", " - " & Details))
            Catch
            End Try
        End Sub

    End Class

End Namespace
