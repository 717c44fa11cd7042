' Turns .NET Remoting tracking callbacks into parameterless events, once an instance is registered
' with TrackingServices: marshaling an object raises ClientConnected, unmarshaling raises
' ClientUnmarshaled, and disconnecting raises ClientDisconnected.
Imports System
Imports System.Runtime.Remoting.Services
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting

Public Class TrackingHandler
    Implements ITrackingHandler
#Region "Constructor"
    Sub New()
    End Sub
#End Region
#Region "Tracking Handler Members And Events"

    ''' <summary>
    ''' The events carry no arguments, so subscribers cannot tell which object or ObjRef caused
    ''' them.
    ''' </summary>
    Public Event ClientUnmarshaled()
    Public Event ClientConnected()
    Public Event ClientDisconnected()

    Public Sub DisconnectedObject(ByVal obj As Object) Implements ITrackingHandler.DisconnectedObject
        RaiseEvent ClientDisconnected()
    End Sub

    Public Sub UnmarshaledObject(ByVal obj As Object, ByVal [or] As ObjRef) Implements ITrackingHandler.UnmarshaledObject
        RaiseEvent ClientUnmarshaled()
    End Sub

    ''' <summary>
    ''' Remoting calls this when an object is marshaled into an ObjRef, so ClientConnected fires on
    ''' marshaling rather than on a client call.
    ''' </summary>
    Public Sub MarshaledObject(ByVal obj As Object, ByVal [or] As ObjRef) Implements ITrackingHandler.MarshaledObject
        RaiseEvent ClientConnected()
    End Sub
#End Region
#Region "Private Utilities"
    Private Function DumpChannelInfo(ByVal info As IChannelInfo) As String
        Dim retStr As String
        Dim e As Object
        Dim tmpStr As String
        For Each e In info.ChannelData
            For Each tmpStr In e.ChannelUris
                retStr = retStr + "      -- ChannelUris:" + tmpStr
            Next
        Next
        Return retStr
    End Function
#End Region
End Class
