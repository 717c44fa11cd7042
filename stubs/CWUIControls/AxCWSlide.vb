' Stand-in for the vendor slide ActiveX control wrapper (AxCWUIControlsLib.AxCWSlide), used as a
' progress bar: a caption over a bar filled from Axis.Minimum to Value.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports CWUIControlsLib

Namespace AxCWUIControlsLib

    Public Class AxCWSlide
        Inherits AxCWControl

        Private m_Value As Double = 0
        Private m_Caption As String = ""
        Private ReadOnly m_Axis As CWAxis

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            m_Axis = New CWAxis(Me, True)
            m_Axis.SetMinMax(0, 10)
            Me.Size = New Size(184, 27)
        End Sub


        Public Property Caption() As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_Caption = value : Invalidate()
            End Set
        End Property

        Public Property Value() As Double
            Get
                Return m_Value
            End Get
            Set(ByVal value As Double)
                m_Value = value : Invalidate()
            End Set
        End Property

        ''' <summary>The scale of the slide: Minimum and Maximum give the empty and full ends.</summary>
        Public ReadOnly Property Axis() As CWAxis
            Get
                Return m_Axis
            End Get
        End Property

        ''' <summary>
        ''' Paints only a caption over a plain bar filled from Axis.Minimum toward Value and clamped
        ''' at both ends. Unlike the real slide control, this stub draws no ticks, labels or pointer
        ''' and reads no mouse input.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Me.BackColor)
            Dim fh As Integer = CInt(Math.Ceiling(Me.Font.GetHeight(g)))
            Dim barTop As Integer = 0
            If m_Caption <> "" Then
                Using b As New SolidBrush(Me.ForeColor)
                    g.DrawString(m_Caption, Me.Font, b, 0, 0)
                End Using
                barTop = Math.Min(fh, Me.Height - 6)
            End If
            Dim bar As New Rectangle(0, barTop, Me.Width - 1, Math.Max(4, Me.Height - barTop - 1))
            Dim span As Double = m_Axis.Maximum - m_Axis.Minimum
            Dim frac As Double = If(span <= 0, 0, (m_Value - m_Axis.Minimum) / span)
            frac = Math.Max(0, Math.Min(1, frac))
            Using bg As New SolidBrush(SystemColors.Window)
                g.FillRectangle(bg, bar)
            End Using
            If frac > 0 Then
                Using fb As New SolidBrush(Color.SteelBlue)
                    g.FillRectangle(fb, bar.Left, bar.Top, CInt(bar.Width * frac), bar.Height)
                End Using
            End If
            g.DrawRectangle(Pens.Gray, bar)
        End Sub
    End Class

End Namespace
