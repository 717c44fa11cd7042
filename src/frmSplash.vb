' Splash form that paints the product version and a replaceable status line onto PictureBox1, and
' lets the user abandon start-up with btnClose. Callers push text through DisplayStatusMessage,
' which stores it in m_StatusMessage and invalidates the picture box. The Paint handler then
' redraws both strings with newly created drawing objects. The close handler turns the laser off,
' stops threads and aborts through InstServer, in that order.
Option Strict On
Public Class frmSplash
    Inherits System.Windows.Forms.Form
    Dim m_StatusMessage As String = "Initialization In Progress..."
    ''' <summary>
    ''' Read once when the form is constructed; Paint always shows this captured value.
    ''' </summary>
    Dim m_Version As String = CStr(MainForm.ProductVersion)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BringToFront()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Inset in pixels of the version text from the picture box's top-left corner.
        Dim buffer As Integer = 10
        Dim versionFont As New Font(System.Drawing.FontFamily.GenericSansSerif, 10)
        Dim statusFont As New Font(System.Drawing.FontFamily.GenericSansSerif, 13)
        Dim whiteBrush As New SolidBrush(System.Drawing.Color.White)
        Dim blackPen As New Pen(System.Drawing.Color.Black)

        Dim rs As SizeF = e.Graphics.MeasureString("Version: " & m_Version, _
                                            versionFont)

        e.Graphics.DrawString("Version: " & m_Version, _
                        versionFont, _
                        whiteBrush, _
                        CSng(buffer), _
                        CSng(buffer))

        Dim statusTextSize As SizeF = e.Graphics.MeasureString(m_StatusMessage, _
                                                       statusFont)
        e.Graphics.DrawString(m_StatusMessage, _
                        statusFont, _
                        whiteBrush, _
                        20, _
                        450)
        ' The frame starts 3 pixels up and left of the text at (20,450) and is 6 pixels larger.
        ' Text measuring 100x20 gives a 106x26 box at (17,447), a 3-pixel margin on every side.
        Dim StatusStringRectangle As Rectangle = New Rectangle(17, 447, statusTextSize.ToSize.Width + 6, statusTextSize.ToSize.Height + 6)
        e.Graphics.DrawRectangle(blackPen, StatusStringRectangle)
        ' Fonts, brush and pen are created on each paint, so they are disposed here to avoid
        ' piling up drawing handles across repaints.
        versionFont.Dispose()
        statusFont.Dispose()
        whiteBrush.Dispose()
        blackPen.Dispose()

    End Sub
    Public Sub DisplayStatusMessage(ByVal TextMessage As String)
        m_StatusMessage = TextMessage
        PictureBox1.Invalidate()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Console.WriteLine("Splash Screen Attempting to Fire Init Complete")
        ' Each shutdown step has its own Try, so a failure in LaserOff still lets KillThreads run.
        ' Errors are only written to the console.
        Try
            InstServer.LaserOff()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        Try
            InstServer.KillThreads()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        ' Called last, outside any Try, after both earlier steps have been attempted.
        InstServer.Abort()
    End Sub
End Class
