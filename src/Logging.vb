' Writes status text to one of five log files in a fixed directory and removes those files on
' reset. ResetLogFiles creates the directory, so it must run before LogToFile, which only appends
' and never creates it. The LogFile enum picks the target file.
Imports System.IO
Imports System.Diagnostics

Module Logging
    Private LogPath As String = "c:\temp\oda"

    '****************************************************************************************
    '*  Sub:        ResetLogFiles
    '*  Purpose:    Empties all log files
    '****************************************************************************************
    Public Sub ResetLogFiles()
        Dim i As Integer
        Dim LogFiles(4) As String
        Try
            If Not Directory.Exists(LogPath) Then Directory.CreateDirectory(LogPath)
            LogFiles = New String() {"general", "data", "fp", "graphics", "hardware"}
            For i = 0 To LogFiles.Length - 1
                ' File.Delete does not throw for an absent file, so each log is simply recreated
                ' on its next write.
                File.Delete(LogPath & "\" & LogFiles(i) & ".log")
            Next
        Catch e As Exception
            ' Any exception, not only a missing file, stops the loop and prints this same message.
            Console.WriteLine("Log File doesn't exist.")
        End Try
    End Sub

    '****************************************************************************************
    '*  Sub:        LogToFile
    '*  Purpose:    Logs Status to ODA log files 
    '*  Parms:      Description - Text to log
    '*              Destination - Code for which log file to log the text
    '*  Returns:    Bool        - Log file accessed successfully
    '****************************************************************************************
    Public Function LogToFile(ByVal Description As String, ByVal Destination As LogFile) As Boolean
        Dim logfn As String
        Dim sw As StreamWriter
        Try
            Select Case Destination
                Case LogFile.General
                    logfn = "general"
                Case LogFile.Data
                    logfn = "data"
                Case LogFile.FrontPanel
                    logfn = "fp"
                Case LogFile.Graphics
                    logfn = "graphics"
                Case LogFile.Hardware
                    logfn = "hardware"
            End Select
            logfn = LogPath & "\" & logfn & ".log"
            Console.WriteLine(logfn & ": " & Description)

            ' Append mode adds to an existing log or creates a new one; a missing directory throws
            ' here and the function returns False.
            sw = New StreamWriter(logfn, True)
            Debug.Listeners.Add(New TextWriterTraceListener(sw))
            sw.WriteLine(Description)
            sw.Flush()
            sw.Close()
            sw = Nothing
            ' Clear empties the whole Debug listener collection, not only the listener added
            ' above.
            Debug.Listeners.Clear()
            ' Reached only if every step succeeded; otherwise the swallowed exception leaves the
            ' default False.
            LogToFile = True
        Catch e As Exception
        Finally
        End Try

    End Function
    Public Enum LogFile
        General
        Graphics
        Hardware
        Data
        FrontPanel
    End Enum

End Module
