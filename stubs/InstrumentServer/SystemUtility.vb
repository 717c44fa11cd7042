' Stand-in for the instrument server's file utilities (InstrumentServer.SystemUtility and
' InstrumentServer.ODASystem): state files (binary, MeasState with the display's UIState and the
' normalization), CSV data export with continuous logging, status-log export, disk-space check.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

Namespace Agilent.RALVITRA.Ag86038x.InstrumentServer

    ''' <summary>What a state (.oda) file holds.</summary>
    <Serializable()> _
    Friend NotInheritable Class ODAStateFile
        Public Const CurrentFormat As String = "ODA state file 1"
        Public Format As String = CurrentFormat
        Public Saved As DateTime
        Public MeasState As MeasurementState
        ''' <summary>Nothing in a preset file: a preset keeps the normalization in use.</summary>
        Public NormState As ODANormState
    End Class

    ''' <summary>File operations of the instrument server.</summary>
    Public Class SystemUtility

        Private ReadOnly m_Server As InstrumentServer
        Private ReadOnly m_Lock As New Object

        ' Continuous data logging (ExportCSV with ContinuousExport), fed by ExportCSV().
        Private m_LogFile As String
        Private m_LogEnvironmental As Boolean
        Private m_LogFrequency As Integer = 1
        Private m_LogMeasurementCount As Integer
        Private m_LogBlocksWritten As Integer

        Friend Sub New(ByVal Server As InstrumentServer)
            m_Server = Server
        End Sub

#Region "Paths"
        ''' <summary>
        ''' The path as this system writes it: the program builds paths with "\", which is the
        ''' separator only on Windows.
        ''' </summary>
        Public Shared Function LocalPath(ByVal FilePath As String) As String
            If FilePath Is Nothing Then Return ""
            If Path.DirectorySeparatorChar <> "\"c Then
                FilePath = FilePath.Replace("\"c, Path.DirectorySeparatorChar)
            End If
            Return FilePath
        End Function

        Private Shared Sub WriteChecked(ByVal FilePath As String, ByVal Data As Byte(), ByVal Append As Boolean)
            Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(FilePath))
            If Not String.IsNullOrEmpty(dir) AndAlso Not Directory.Exists(dir) Then
                Throw New DirectoryNotFoundException("The folder " & dir & " does not exist.")
            End If
            If Not ODASystem.CheckForFreeSpace(FilePath, Data.LongLength) Then
                Throw New ApplicationException("Insufficient disk space to write " & FilePath)
            End If
            Using fs As New FileStream(FilePath, If(Append, FileMode.Append, FileMode.Create), FileAccess.Write)
                fs.Write(Data, 0, Data.Length)
            End Using
        End Sub
#End Region

#Region "State files"
        ''' <summary>
        ''' Writes the measurement state (settings, results and the display state the user
        ''' interface put in MeasState.UIState) and the normalization to a binary file. A preset
        ''' file (PresetState True) leaves the normalization out.
        ''' </summary>
        Public Sub SaveBinary(ByVal Filename As String, ByVal PresetState As Boolean)
            Dim fileState As New ODAStateFile
            fileState.Saved = DateTime.Now
            fileState.MeasState = m_Server.MeasState
            If Not PresetState Then fileState.NormState = m_Server.NormState
            Dim bytes As Byte()
            Using ms As New MemoryStream
                Dim bf As New BinaryFormatter
                bf.Serialize(ms, fileState)
                bytes = ms.ToArray()
            End Using
            Dim target As String = LocalPath(Filename)
            If File.Exists(target) Then File.SetAttributes(target, FileAttributes.Normal)
            WriteChecked(target, bytes, False)
        End Sub

        ''' <summary>
        ''' Reads a state file written by SaveBinary and makes it the server's state (MeasState,
        ''' with its UIState, and the normalization unless PresetState is True, in which case the
        ''' normalization in use is kept). Throws when the file is missing or not a state file;
        ''' the state in use is then unchanged.
        ''' </summary>
        Public Sub RecallBinary(ByVal Filename As String, ByVal PresetState As Boolean)
            Dim source As String = LocalPath(Filename)
            If String.IsNullOrEmpty(source) OrElse Not File.Exists(source) Then
                Throw New FileNotFoundException("State file not found: " & Filename, Filename)
            End If
            Dim obj As Object
            Try
                Using fs As New FileStream(source, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Dim bf As New BinaryFormatter
                    obj = bf.Deserialize(fs)
                End Using
            Catch ex As SerializationException
                Throw New ApplicationException("The file " & Filename & " is not a valid state file: " & ex.Message, ex)
            Catch ex As InvalidCastException
                Throw New ApplicationException("The file " & Filename & " is not a valid state file: " & ex.Message, ex)
            End Try
            Dim fileState As ODAStateFile = TryCast(obj, ODAStateFile)
            If fileState Is Nothing OrElse fileState.MeasState Is Nothing OrElse fileState.MeasState.MeasurementObj Is Nothing Then
                Throw New ApplicationException("The file " & Filename & " is not a state file of this instrument.")
            End If
            If PresetState Then
                m_Server.ReplaceStates(fileState.MeasState, Nothing)
            Else
                m_Server.ReplaceStates(fileState.MeasState, fileState.NormState)
            End If
        End Sub
#End Region

#Region "CSV export"
        ''' <summary>
        ''' Writes the measurement to a CSV file: a header with the settings (IncludeSettings)
        ''' and the data table (IncludeResults). EnvironmentalFormat adds the instrument's
        ''' conditions. With ContinuousExport the file is also the data log: every
        ''' ContinuousFrequency-th measurement after this one is appended to it (ExportCSV()).
        ''' </summary>
        Public Sub ExportCSV(ByVal Filename As String, ByVal IncludeSettings As Boolean, ByVal IncludeResults As Boolean, _
                             ByVal EnvironmentalFormat As Boolean, ByVal ContinuousExport As Boolean, ByVal ContinuousFrequency As Integer)
            Dim target As String = LocalPath(Filename)
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("Optical Dispersion Analyzer Data")
            sb.AppendLine("Exported," & Csv(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)))
            If IncludeSettings Then AppendSettings(sb)
            If EnvironmentalFormat Then AppendEnvironment(sb)
            If IncludeResults Then
                sb.AppendLine()
                AppendResults(sb, EnvironmentalFormat, 0)
            End If
            WriteChecked(target, System.Text.Encoding.UTF8.GetBytes(sb.ToString), False)

            SyncLock m_Lock
                If ContinuousExport Then
                    m_LogFile = target
                    m_LogEnvironmental = EnvironmentalFormat
                    m_LogFrequency = Math.Max(1, ContinuousFrequency)
                    m_LogMeasurementCount = 0
                    m_LogBlocksWritten = 0
                Else
                    m_LogFile = Nothing
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Continuous data logging: called after every measurement; appends every
        ''' ContinuousFrequency-th one to the log file set by ExportCSV. Does nothing when
        ''' logging is off.
        ''' </summary>
        Public Sub ExportCSV()
            Dim target As String
            Dim block As Integer
            SyncLock m_Lock
                If String.IsNullOrEmpty(m_LogFile) Then Return
                m_LogMeasurementCount += 1
                If (m_LogMeasurementCount - 1) Mod m_LogFrequency <> 0 Then Return
                m_LogBlocksWritten += 1
                target = m_LogFile
                block = m_LogBlocksWritten
            End SyncLock
            Try
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine()
                sb.AppendLine("Logged Measurement," & block.ToString & "," & _
                              Csv(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)))
                If m_LogEnvironmental Then AppendEnvironment(sb)
                AppendResults(sb, m_LogEnvironmental, block)
                WriteChecked(target, System.Text.Encoding.UTF8.GetBytes(sb.ToString), True)
            Catch ex As Exception
                SyncLock m_Lock
                    m_LogFile = Nothing
                End SyncLock
                m_Server.LogStatus(EventLogEntryType.Error, "Data logging stopped: " & ex.Message, target, True, False)
            End Try
        End Sub

        Private Sub AppendSettings(ByVal sb As System.Text.StringBuilder)
            Dim s As ODASettings = m_Server.MeasState.MeasurementObj.Settings
            sb.AppendLine()
            sb.AppendLine("Settings")
            sb.AppendLine("Start Wavelength (nm)," & Num(s.XAxisParams.XAxisStart))
            sb.AppendLine("Stop Wavelength (nm)," & Num(s.XAxisParams.XAxisStop))
            sb.AppendLine("Dispersion Mode," & DispersionModeName(s.DispersionMode))
            sb.AppendLine("Port Mode," & PortModeName(s.PortMode))
            sb.AppendLine("Trace Points," & s.TracePoints.ToString(CultureInfo.InvariantCulture))
            sb.AppendLine("Wavelength Increment (nm)," & Num(s.Increment))
            sb.AppendLine("RF Modulation Frequency (Hz)," & Num(s.Resolution.RFModulationFrequency))
            sb.AppendLine("IF Bandwidth (Hz)," & CInt(s.Sensitivity.IFBandwidth).ToString(CultureInfo.InvariantCulture))
            sb.AppendLine("Samples per Wavelength Step," & s.Sensitivity.SamplesPerWavelengthStep.ToString(CultureInfo.InvariantCulture))
            sb.AppendLine("Length Mode," & If(s.Length.LengthMode = ODALength.eLengthMode.Measured, "Measured", If(s.Length.LengthMode = ODALength.eLengthMode.Specified, "Specified", "Disabled")))
            sb.AppendLine("Specified Length Port 1 (m)," & Num(s.Length.SpecifiedLengthPort1))
            sb.AppendLine("Specified Length Port 2 (m)," & Num(s.Length.SpecifiedLengthPort2))
            sb.AppendLine("Index of Refraction," & Num(s.Length.IndexOfRefraction))
            sb.AppendLine("Trigger," & If(s.TriggerModeParams.TriggerType = eTriggerType.Repeat, "Repeat", "Single"))
        End Sub

        Private Sub AppendEnvironment(ByVal sb As System.Text.StringBuilder)
            sb.AppendLine("Environment")
            For Each pair As KeyValuePair(Of String, String) In m_Server.EnvironmentReadings()
                sb.AppendLine(Csv(pair.Key) & "," & Csv(pair.Value))
            Next
        End Sub

        ''' <summary>The data table of the last measurement: one row per wavelength.</summary>
        Private Sub AppendResults(ByVal sb As System.Text.StringBuilder, ByVal Environmental As Boolean, ByVal Block As Integer)
            Dim res As ODAMeasResults = m_Server.MeasState.MeasurementObj.Results
            Dim columns As New List(Of Double())
            Dim names As New List(Of String)
            Dim n As Integer = 0
            For p As Integer = 0 To 1
                Dim port As ODAMeasPort = res.Port(CType(p, eODAPort))
                Dim label As String = "Port " & (p + 1).ToString & " "
                AddColumn(columns, names, label & "Group Delay (ps)", port.GD.RawData)
                AddColumn(columns, names, label & "Chromatic Dispersion (ps/nm)", port.CD.RawData)
                AddColumn(columns, names, label & "Gain/Loss (dB)", port.Gain.RawData)
                AddColumn(columns, names, label & "PDL (dB)", port.PDL.RawData)
                AddColumn(columns, names, label & "DGD (ps)", port.PMD.RawData)
                If port.FiberLengthResults <> 0 Then
                    sb.AppendLine(label & "Measured Length (m)," & Num(port.FiberLengthResults))
                End If
            Next
            For Each c As Double() In columns
                n = Math.Max(n, c.Length)
            Next
            sb.Append("Wavelength (nm)")
            If Environmental Then sb.Append(",Measurement")
            For Each name As String In names
                sb.Append(","c).Append(name)
            Next
            sb.AppendLine()
            For i As Integer = 0 To n - 1
                sb.Append(Num(res.XStart + res.XIncrement * i))
                If Environmental Then sb.Append(","c).Append(Block.ToString(CultureInfo.InvariantCulture))
                For Each c As Double() In columns
                    sb.Append(","c)
                    If i < c.Length AndAlso Not Double.IsNaN(c(i)) Then sb.Append(Num(c(i)))
                Next
                sb.AppendLine()
            Next
        End Sub

        ''' <summary>Adds a column when it holds at least one value.</summary>
        Private Shared Sub AddColumn(ByVal Columns As List(Of Double()), ByVal Names As List(Of String), ByVal Name As String, ByVal Data As Double())
            If Data Is Nothing OrElse Data.Length = 0 Then Return
            For Each v As Double In Data
                If Not Double.IsNaN(v) Then
                    Columns.Add(Data)
                    Names.Add(Name)
                    Return
                End If
            Next
        End Sub

        Private Shared Function Num(ByVal Value As Double) As String
            If Double.IsNaN(Value) Then Return ""
            Return Value.ToString("G10", CultureInfo.InvariantCulture)
        End Function

        Friend Shared Function DispersionModeName(ByVal Mode As eDispersionMode) As String
            Select Case Mode
                Case eDispersionMode.Swept : Return "GD/CD Swept"
                Case eDispersionMode.Stepped : Return "GD/CD Stepped"
                Case eDispersionMode.SteppedPolarization : Return "GD/CD + DGD/PDL Stepped"
                Case Else : Return CInt(Mode).ToString(CultureInfo.InvariantCulture)
            End Select
        End Function

        Friend Shared Function PortModeName(ByVal Mode As ePortsEnabled) As String
            Select Case Mode
                Case ePortsEnabled.Port1 : Return "Port 1"
                Case ePortsEnabled.Port2 : Return "Port 2"
                Case Else : Return "Both Ports"
            End Select
        End Function

        Private Shared Function Csv(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            If Text.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                Return """" & Text.Replace("""", """""") & """"
            End If
            Return Text
        End Function
#End Region

#Region "Status log export"
        ''' <summary>Writes the status log (oldest first) to a text file.</summary>
        Public Sub ExportStatusLog(ByVal Filename As String, ByVal Version As String)
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("Optical Dispersion Analyzer Status Log")
            sb.AppendLine("Software Version: " & Version)
            sb.AppendLine("Exported: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
            sb.AppendLine()
            sb.AppendLine("Time" & vbTab & "Type" & vbTab & "Summary" & vbTab & "Details")
            For Each entry As StatusEntry In m_Server.StatusLogEntries
                sb.AppendLine(entry.TimeStamp.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & vbTab & _
                              entry.MessageType.ToString & vbTab & OneLine(entry.Summary) & vbTab & OneLine(entry.Detail))
            Next
            WriteChecked(LocalPath(Filename), System.Text.Encoding.UTF8.GetBytes(sb.ToString), False)
        End Sub

        Private Shared Function OneLine(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")
        End Function
#End Region

    End Class

    ''' <summary>System checks of the instrument's computer.</summary>
    Public NotInheritable Class ODASystem
        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the drive the file goes to has room for Bytes more bytes (also when the
        ''' free space cannot be determined).
        ''' </summary>
        Public Shared Function CheckForFreeSpace(ByVal Filename As String, ByVal Bytes As Long) As Boolean
            Try
                Dim full As String = Path.GetFullPath(SystemUtility.LocalPath(Filename))
                Dim best As DriveInfo = Nothing
                Dim bestLength As Integer = -1
                For Each d As DriveInfo In DriveInfo.GetDrives()
                    Dim root As String
                    Try
                        If Not d.IsReady Then Continue For
                        root = d.RootDirectory.FullName
                    Catch
                        Continue For
                    End Try
                    If full.StartsWith(root, StringComparison.OrdinalIgnoreCase) AndAlso root.Length > bestLength Then
                        ' A root like "/home" must be followed by a separator in the path.
                        If root.Length = full.Length OrElse root.EndsWith(Path.DirectorySeparatorChar.ToString) OrElse _
                           full(root.Length) = Path.DirectorySeparatorChar Then
                            best = d
                            bestLength = root.Length
                        End If
                    End If
                Next
                If best Is Nothing Then Return True
                Return best.AvailableFreeSpace >= Bytes
            Catch
                Return True
            End Try
        End Function
    End Class

End Namespace
