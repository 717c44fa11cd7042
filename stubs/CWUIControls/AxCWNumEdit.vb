' Stand-in for the vendor numeric edit ActiveX control wrapper (AxCWUIControlsLib.AxCWNumEdit) and its
' event argument classes: a numeric text box with up/down buttons, range checking and snapping.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

Namespace AxCWUIControlsLib

    ''' <summary>Raised before a new value is taken. Handlers may change newValue (applied) or attemptedValue.</summary>
    Public Class _DCWNumEditEvents_ValueChangingEvent
        Public newValue As Object
        Public attemptedValue As Object
        Public Sub New(ByVal newValue As Object, ByVal attemptedValue As Object)
            Me.newValue = newValue : Me.attemptedValue = attemptedValue
        End Sub
    End Class

    ''' <summary>Raised after the value changed; a handler may write value, which the control then shows.</summary>
    Public Class _DCWNumEditEvents_ValueChangedEvent
        Public value As Object
        Public previousValue As Object
        Public outOfRange As Boolean
        Public Sub New(ByVal value As Object, ByVal previousValue As Object, ByVal outOfRange As Boolean)
            Me.value = value : Me.previousValue = previousValue : Me.outOfRange = outOfRange
        End Sub
    End Class

    ''' <summary>Raised when typed text is not a number; set cancelDisplay to suppress the control's message.</summary>
    Public Class _DCWNumEditEvents_ErrorEvent
        Public number As Short
        Public description As String
        Public cancelDisplay As Boolean
        Public Sub New(ByVal number As Short, ByVal description As String)
            Me.number = number : Me.description = description
        End Sub
    End Class

    Public Delegate Sub _DCWNumEditEvents_ValueChangingEventHandler(ByVal sender As Object, ByVal e As _DCWNumEditEvents_ValueChangingEvent)
    Public Delegate Sub _DCWNumEditEvents_ValueChangedEventHandler(ByVal sender As Object, ByVal e As _DCWNumEditEvents_ValueChangedEvent)
    Public Delegate Sub _DCWNumEditEvents_ErrorEventHandler(ByVal sender As Object, ByVal e As _DCWNumEditEvents_ErrorEvent)

    ''' <summary>
    ''' In this stub the class derives from UserControl and builds its own text box and up/down
    ''' buttons, whereas a .NET wrapper generated for an ActiveX control derives from AxHost and
    ''' hosts the control itself.
    ''' </summary>
    Public Class AxCWNumEdit
        Inherits UserControl
        Implements ISupportInitialize

        Private WithEvents txt As New TextBox()
        Private WithEvents btnUp As New Button()
        Private WithEvents btnDown As New Button()
        Private ReadOnly m_Tip As New ToolTip()
        Private m_Value As Double = 0
        Private m_Min As Double = 0
        Private m_Max As Double = 10
        Private m_Inc As Double = 1
        Private m_RangeChecking As Boolean = False
        Private m_Discrete As Boolean = False
        Private m_DiscreteBase As Double = 0
        Private m_DiscreteInterval As Double = 1
        Private m_Format As String = ""
        Private m_InSet As Integer = 0
        Private m_OcxState As AxHost.State
        Private m_Containing As ContainerControl

        Public Event ValueChanging As _DCWNumEditEvents_ValueChangingEventHandler
        Public Event ValueChanged As _DCWNumEditEvents_ValueChangedEventHandler
        Public Event [Error] As _DCWNumEditEvents_ErrorEventHandler

        Public Sub New()
            btnUp.Text = "" : btnDown.Text = ""
            btnUp.TabStop = False : btnDown.TabStop = False
            btnUp.FlatStyle = FlatStyle.System : btnDown.FlatStyle = FlatStyle.System
            Controls.Add(txt)
            Controls.Add(btnUp)
            Controls.Add(btnDown)
            Me.Size = New Size(100, 20)
            ShowValue()
        End Sub

#Region "Designer support"
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState() As AxHost.State
            Get
                Return m_OcxState
            End Get
            Set(ByVal value As AxHost.State)
                ' In this stub the state is only stored and never applied, whereas AxHost uses
                ' OcxState to initialize the hosted ActiveX control with its saved properties.
                m_OcxState = value
            End Set
        End Property
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ContainingControl() As ContainerControl
            Get
                Return m_Containing
            End Get
            Set(ByVal value As ContainerControl)
                m_Containing = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ShowValue()
        End Sub
#End Region

#Region "Properties"
        ''' <summary>The number shown. Setting it (from code or the user) raises ValueChanging, then
        ''' ValueChanged when the value really changed.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value() As Object
            Get
                Return m_Value
            End Get
            Set(ByVal value As Object)
                SetValue(ToDouble(value))
            End Set
        End Property

        Public Property Minimum() As Double
            Get
                Return m_Min
            End Get
            Set(ByVal value As Double)
                m_Min = value
            End Set
        End Property
        Public Property Maximum() As Double
            Get
                Return m_Max
            End Get
            Set(ByVal value As Double)
                m_Max = value
            End Set
        End Property
        Public Sub SetMinMax(ByVal Minimum As Double, ByVal Maximum As Double)
            m_Min = Minimum : m_Max = Maximum
            If m_RangeChecking Then SetValue(m_Value)
        End Sub
        ''' <summary>Step of the up/down buttons and arrow keys.</summary>
        Public Property IncDecValue() As Double
            Get
                Return m_Inc
            End Get
            Set(ByVal value As Double)
                m_Inc = value
            End Set
        End Property
        ''' <summary>When True values are clamped to Minimum..Maximum.</summary>
        Public Property RangeChecking() As Boolean
            Get
                Return m_RangeChecking
            End Get
            Set(ByVal value As Boolean)
                m_RangeChecking = value
            End Set
        End Property
        ''' <summary>When True values snap to DiscreteBase + n * DiscreteInterval.</summary>
        Public Property Discrete() As Boolean
            Get
                Return m_Discrete
            End Get
            Set(ByVal value As Boolean)
                m_Discrete = value
            End Set
        End Property
        Public Property DiscreteBase() As Double
            Get
                Return m_DiscreteBase
            End Get
            Set(ByVal value As Double)
                m_DiscreteBase = value
            End Set
        End Property
        Public Property DiscreteInterval() As Double
            Get
                Return m_DiscreteInterval
            End Get
            Set(ByVal value As Double)
                m_DiscreteInterval = value
            End Set
        End Property
        ''' <summary>.NET numeric format of the shown value; empty shows it in general format.</summary>
        Public Property FormatString() As String
            Get
                Return m_Format
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_Format = value
                ShowValue()
            End Set
        End Property
#End Region

#Region "Value handling"
        Private Shared Function ToDouble(ByVal v As Object) As Double
            If v Is Nothing Then Return 0
            If TypeOf v Is String Then
                Dim d As Double
                If Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
                If Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            End If
            Return Convert.ToDouble(v)
        End Function

        Private Function Coerce(ByVal v As Double) As Double
            If m_Discrete AndAlso m_DiscreteInterval > 0 Then
                v = m_DiscreteBase + Math.Round((v - m_DiscreteBase) / m_DiscreteInterval) * m_DiscreteInterval
            End If
            If m_RangeChecking Then
                Dim lo As Double = Math.Min(m_Min, m_Max), hi As Double = Math.Max(m_Min, m_Max)
                If v < lo Then v = lo
                If v > hi Then v = hi
            End If
            Return v
        End Function

        Private Sub SetValue(ByVal attempted As Double)
            If Double.IsNaN(attempted) Then ShowValue() : Exit Sub
            Dim proposed As Double = Coerce(attempted)
            If proposed = m_Value Then ShowValue() : Exit Sub
            Dim chg As New _DCWNumEditEvents_ValueChangingEvent(proposed, proposed)
            RaiseEvent ValueChanging(Me, chg)
            ' A handler's newValue wins; otherwise an adjusted attemptedValue is taken.
            Dim take As Double = proposed
            Try
                Dim nv As Double = ToDouble(chg.newValue)
                Dim av As Double = ToDouble(chg.attemptedValue)
                If nv <> proposed Then
                    take = nv
                ElseIf av <> proposed Then
                    take = av
                End If
            Catch
            End Try
            take = Coerce(take)
            Dim previous As Double = m_Value
            m_Value = take
            ShowValue()
            If take <> previous Then
                Dim done As New _DCWNumEditEvents_ValueChangedEvent(take, previous, take <> attempted AndAlso m_RangeChecking)
                RaiseEvent ValueChanged(Me, done)
                Try
                    Dim wv As Double = ToDouble(done.value)
                    If wv <> take Then m_Value = Coerce(wv) : ShowValue()
                Catch
                End Try
            End If
        End Sub

        Private Sub ShowValue()
            Dim s As String
            If m_Format <> "" Then
                Try
                    s = m_Value.ToString(m_Format)
                Catch
                    s = m_Value.ToString("G")
                End Try
            Else
                s = m_Value.ToString("G10")
            End If
            If txt.Text <> s Then txt.Text = s
        End Sub

        ''' <summary>Takes the typed text; text that is no number raises Error and is undone.</summary>
        Private Sub CommitText()
            Dim d As Double
            Dim t As String = txt.Text.Trim()
            If Double.TryParse(t, NumberStyles.Float, CultureInfo.CurrentCulture, d) OrElse Double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                SetValue(d)
            Else
                Dim er As New _DCWNumEditEvents_ErrorEvent(1, "The value entered is not a valid number")
                RaiseEvent [Error](Me, er)
                If Not er.cancelDisplay Then
                    m_Tip.Show(er.description, Me, 0, Me.Height, 2000)
                End If
                ShowValue()
            End If
        End Sub

        Private Sub StepValue(ByVal direction As Integer)
            CommitText()
            SetValue(m_Value + direction * m_Inc)
            txt.SelectAll()
        End Sub
#End Region

#Region "Inner controls"
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim bw As Integer = Math.Max(12, Math.Min(18, Me.Height))
            txt.SetBounds(0, 0, Math.Max(10, Me.Width - bw), Me.Height)
            Dim h1 As Integer = Me.Height \ 2
            btnUp.SetBounds(Me.Width - bw, 0, bw, h1)
            btnDown.SetBounds(Me.Width - bw, h1, bw, Me.Height - h1)
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            txt.BackColor = Me.BackColor
        End Sub

        Private Sub btn_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles btnUp.Paint, btnDown.Paint
            Dim b As Button = CType(sender, Button)
            Dim cx As Single = b.Width / 2.0F, cy As Single = b.Height / 2.0F
            Dim pts() As PointF
            If b Is btnUp Then
                pts = New PointF() {New PointF(cx - 3, cy + 2), New PointF(cx + 3, cy + 2), New PointF(cx, cy - 2)}
            Else
                pts = New PointF() {New PointF(cx - 3, cy - 2), New PointF(cx + 3, cy - 2), New PointF(cx, cy + 2)}
            End If
            e.Graphics.FillPolygon(If(b.Enabled, Brushes.Black, Brushes.Gray), pts)
        End Sub

        Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUp.Click
            StepValue(1)
            txt.Focus()
        End Sub
        Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDown.Click
            StepValue(-1)
            txt.Focus()
        End Sub

        Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter
                    CommitText()
                    txt.SelectAll()
                    e.Handled = True : e.SuppressKeyPress = True
                Case Keys.Up
                    StepValue(1) : e.Handled = True
                Case Keys.Down
                    StepValue(-1) : e.Handled = True
                Case Keys.Escape
                    ShowValue() : txt.SelectAll() : e.Handled = True
            End Select
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt.Leave
            CommitText()
        End Sub

        ' The text box's focus is the control's focus (for handlers attached to GotFocus).
        Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt.GotFocus
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            If Not txt.Focused Then
                txt.Focus()
            Else
                MyBase.OnGotFocus(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If e.Delta <> 0 Then StepValue(Math.Sign(e.Delta))
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            btnUp.Invalidate() : btnDown.Invalidate()
        End Sub

#End Region

    End Class

End Namespace
