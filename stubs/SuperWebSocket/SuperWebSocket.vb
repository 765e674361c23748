' Stand-in for the SuperWebSocket library, which no package registry here serves:
' only what iccontrol calls, the WebSocket protocol handed on to websocket-sharp.
Public Class WebSocketServer
    Private server As WebSocketSharp.Server.WebSocketServer

    Public Event NewSessionConnected(ByVal session As WebSocketSession)
    Public Event NewMessageReceived(ByVal session As WebSocketSession, ByVal value As String)

    ''' <summary>
    ''' Returns nothing here, while SuperWebSocket's Setup(port) returns a Boolean telling whether
    ''' setup succeeded.
    ''' </summary>
    Public Sub Setup(ByVal port As Integer)
        server = New WebSocketSharp.Server.WebSocketServer(port)
        server.AddWebSocketService(Of WebSocketSession)("/", Sub(session) session.server = Me)
    End Sub

    Public Sub Start()
        server.Start()
    End Sub

    Friend Sub Connected(ByVal session As WebSocketSession)
        RaiseEvent NewSessionConnected(session)
    End Sub

    Friend Sub Received(ByVal session As WebSocketSession, ByVal value As String)
        RaiseEvent NewMessageReceived(session, value)
    End Sub
End Class

Public Class WebSocketSession
    Inherits WebSocketSharp.Server.WebSocketBehavior
    Friend server As WebSocketServer

    Public Shadows Sub Send(ByVal message As String)
        MyBase.Send(message)
    End Sub

    Protected Overrides Sub OnOpen()
        server.Connected(Me)
    End Sub

    Protected Overrides Sub OnMessage(ByVal e As WebSocketSharp.MessageEventArgs)
        server.Received(Me, e.Data)
    End Sub
End Class
