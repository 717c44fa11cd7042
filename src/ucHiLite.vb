' Draws a solid block in BorderColor behind whichever control ODAPanel passes in, so only a thin
' margin around that control shows as a focus highlight. TargetControl moves the block into the
' target's parent, makes it larger than the target and puts the target in front of it.
Option Strict On
Option Explicit On 
Public Class ucHiLite

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.TabStop = False

    End Sub

    Public Sub TargetControl(ByRef cntrl As Control, Optional ByVal x As Integer = 4, Optional ByVal y As Integer = 4)
        Try
            ' Adding the highlight to a new parent takes it out of its old one, so one instance
            ' can follow focus from container to container.
            cntrl.Parent.Controls.Add(Me)    'Add me to the parent object to begin with, so that we can "see" what we are doing.
            Me.Location = New Point(cntrl.Location.X, cntrl.Location.Y)
            Me.BringToFront()
            ' Bringing the target forward after the highlight keeps the highlight behind it.
            cntrl.BringToFront()
            ' With x = 5, 5 \ 2 = 2, so the block starts 2 pixels left of the target and is 5
            ' wider, leaving 2 pixels showing on the left and 3 on the right.
            Dim NewX As Integer = Me.Location.X - (x \ 2)
            Dim NewY As Integer = Me.Location.Y - (y \ 2)
            Me.Location = New Point(NewX, NewY)
            Me.Size = New Size(cntrl.Size.Width + x, cntrl.Size.Height + y)
            Me.Anchor = cntrl.Anchor
        Catch err As Exception
            Console.WriteLine("Hightlight Error on Panel")
        End Try

    End Sub

    Private m_BorderColor As Color = Color.FromKnownColor(KnownColor.Highlight)
    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal Value As Color)
            m_BorderColor = Value
        End Set
    End Property

    Private Sub ucHiLite_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics()
        Dim R As New Rectangle(0, 0, Me.Size.Width, Me.Size.Height)
        Dim Pen As New Pen(m_BorderColor, 4)
        Pen.Alignment = Drawing2D.PenAlignment.Inset
        g.DrawRectangle(Pen, R)
        Dim Br As New SolidBrush(m_BorderColor)
        ' The fill covers the whole rectangle, so the visible frame comes from the target hiding
        ' the middle.
        g.FillRectangle(Br, R)
        Br.Dispose()
        Pen.Dispose()
    End Sub

    Private Sub ucHiLite_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Invalidate()
    End Sub

    Private Sub ucHiLite_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
    End Sub
End Class
