' Stand-in for what the vendor ActiveX wrappers (AxCWUIControlsLib) share: the designer's
' OcxState and ContainingControl, and ISupportInitialize. No state is read from OcxState.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxCWUIControlsLib

    Public MustInherit Class AxCWControl
        Inherits Control
        Implements ISupportInitialize

        Private m_OcxState As AxHost.State
        Private m_Containing As ContainerControl

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState() As AxHost.State
            Get
                Return m_OcxState
            End Get
            Set(ByVal value As AxHost.State)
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
        ''' <summary>
        ''' BeginInit does nothing and EndInit only repaints, unlike AxHost, which uses this pair to
        ''' delay creating its ActiveX control.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
    End Class

End Namespace
