' Captures the main form's client area as an image and writes it to disk in a chosen format.
' SaveImageToFile copies the form's pixels into a bitmap through GDI BitBlt, then picks the file
' extension from the format. It encodes the bitmap into memory and writes the file only after
' ODASystem.CheckForFreeSpace approves the encoded size. The outcome is logged through
' InstServer.LogStatus, except a failed BitBlt, which shows a message box instead, and the Finally
' block restores the cursor and disposes the drawing objects on every path.
Option Strict On
Option Explicit On 

Imports System.Drawing.Imaging
Imports Agilent.RALVITRA.Ag86038x.InstrumentServer

Public Class ScreenCapture
    Private m_imageType As ImageFormat
    Private m_filename As String

    Public Property ImageType() As ImageFormat
        Get
            Return m_imageType
        End Get
        Set(ByVal Value As ImageFormat)
            m_imageType = Value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Return m_filename
        End Get
        Set(ByVal Value As String)
            m_filename = Value
        End Set
    End Property

    '******************************************************************************************
    '*	Routine:	SaveImageToFile
    '*	Purpose:	Saves front panel image to a file
    '******************************************************************************************
    Public Sub SaveImageToFile(ByVal filename As String, ByVal imgType As System.Drawing.Imaging.ImageFormat)
        Dim newFilename As String
        Dim g As Graphics = Nothing
        Dim img As Image = Nothing
        Dim g2 As Graphics = Nothing
        Try
            ' Refresh the image
            MainForm.Refresh()
            g = MainForm.CreateGraphics()
            Dim srcSize As Size = MainForm.Size
            ' The bitmap matches the client area rather than srcSize, so borders and title bar are
            ' excluded; passing g gives it the screen's resolution.
            img = New Bitmap(MainForm.ClientRectangle.Width, MainForm.ClientRectangle.Height, g)
            g2 = Graphics.FromImage(img)
            ' GetHdc locks each Graphics object until ReleaseHdc is called, so both handles are
            ' released on the failure path as well as after a successful copy, before the objects
            ' are disposed.
            Dim srcDeviceContext As IntPtr = g.GetHdc()
            Dim destDeviceContext As IntPtr = g2.GetHdc()
            Dim resultCode As Long = BitBlt(destDeviceContext, 0, 0, MainForm.ClientRectangle.Width, _
                            MainForm.ClientRectangle.Height, srcDeviceContext, 0, 0, SRCCOPY)
            ' BitBlt returns zero on failure; Exit Sub still runs the Finally block.
            If resultCode = 0 Then
                MsgBox("An error occurred trying to BitBlt the image.")
                g.ReleaseHdc(srcDeviceContext)
                g2.ReleaseHdc(destDeviceContext)
                Exit Sub
            End If
            g.ReleaseHdc(srcDeviceContext)
            g2.ReleaseHdc(destDeviceContext)

            ' Set the extension 
            If imgType Is ImageFormat.Jpeg Then
                newFilename = filename & ".jpg"
            ElseIf imgType Is ImageFormat.Bmp Then
                newFilename = filename & ".bmp"
            ElseIf imgType Is ImageFormat.Emf Then
                newFilename = filename & ".emf"
            ElseIf imgType Is ImageFormat.Exif Then
                newFilename = filename & ".exif"
            ElseIf imgType Is ImageFormat.Gif Then
                newFilename = filename & ".gif"
            ElseIf imgType Is ImageFormat.Png Then
                newFilename = filename & ".png"
            ElseIf imgType Is ImageFormat.Tiff Then
                newFilename = filename & ".tif"
            ElseIf imgType Is ImageFormat.Wmf Then
                newFilename = filename & ".wmf"
            End If

            ' Encoding into memory first gives the exact byte count for the free-space check
            ' before any file is created.
            Dim ms As New System.IO.MemoryStream
            MainForm.Cursor = Cursors.WaitCursor
            img.Save(ms, imgType)
            If ODASystem.CheckForFreeSpace(newFilename, ms.Length) Then
                ' FileMode.Create overwrites an existing file of the same name.
                Dim fs As New System.IO.FileStream(newFilename, IO.FileMode.Create)
                ms.Flush()
                ms.WriteTo(fs)
                fs.Flush()
                ms.Close()
                fs.Close()
                InstServer.LogStatus(EventLogEntryType.Information, "Export image complete: " & newFilename, "", False, False)
            Else
                ' The Catch below handles this, so the caller sees no exception, only a logged
                ' failure.
                Throw New ApplicationException("Insufficient Disk Space")
            End If
        Catch e As Exception
            ' Carriage-return/line-feed pairs are stripped so the message stays on one line, while
            ' the full exception text goes in the next argument.
            InstServer.LogStatus(EventLogEntryType.Information, "Export image failed: " & e.Message.Replace(Chr(13) & Chr(10), ""), e.ToString, True, False)
        Finally
            ' Disposal runs in reverse order of creation.
            MainForm.Cursor = Cursors.Arrow
            If Not g2 Is Nothing Then g2.Dispose()
            If Not img Is Nothing Then img.Dispose()
            If Not g Is Nothing Then g.Dispose()
        End Try
    End Sub

#Region "WinAPI Components"
    '*****************************************************************************************
    '*	API Declares
    '*****************************************************************************************
    Private Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, _
                               ByVal nWidth As Integer, ByVal nHeight As Integer, _
                               ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, _
                               ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer

    Declare Function GetLastError Lib "kernel32.dll" () As Long
    '*****************************************************************************************
    '*	Constants Used With API Calls
    '*****************************************************************************************
    Private Const SRCCOPY As Integer = 13369376
#End Region

End Class
