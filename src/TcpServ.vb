Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Local TCP server for the NMEA output (TCP mode): listens on 127.0.0.1 at PortToListen, accepts
''' any number of clients in the background and writes each SendData text to all of them.
''' Accepts complete on socket callbacks; SendData and StopServer run on the UI thread.
''' </summary>
Public Class TcpServ
    Dim _Port As Integer
    Dim _Listen As Boolean = False
    Dim Listener As Socket = Nothing
    Dim Clients As New List(Of Socket)

    Public WriteOnly Property PortToListen() As Integer
        Set(ByVal value As Integer)
            _Port = value
        End Set
    End Property

    Public ReadOnly Property IsListen() As Boolean
        Get
            Return _Listen
        End Get
    End Property

    ''' <summary>
    ''' False when the port cannot be bound, such as one already in use.
    ''' </summary>
    Public Function StartListen() As Boolean
        Listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try
            Listener.Bind(New IPEndPoint(IPAddress.Loopback, _Port))
            Listener.Listen(10)
            Listener.BeginAccept(New AsyncCallback(AddressOf Accepted), Listener)
        Catch
            Listener.Close()
            Return False
        End Try
        _Listen = True
        Return True
    End Function

    Private Sub Accepted(ByVal result As IAsyncResult)
        Dim Lst As Socket = CType(result.AsyncState, Socket)
        Dim Client As Socket
        ' Once StopServer has closed the listener, EndAccept throws and the accept chain ends.
        Try
            Client = Lst.EndAccept(result)
        Catch
            Exit Sub
        End Try
        ' A client that does not read makes its write fail after 1 s instead of holding up the
        ' UI thread, and it is then dropped.
        Client.SendTimeout = 1000
        SyncLock Clients
            ' A client accepted while the server stops is not kept.
            If _Listen Then
                Clients.Add(Client)
            Else
                Client.Close()
            End If
        End SyncLock
        Try
            Lst.BeginAccept(New AsyncCallback(AddressOf Accepted), Lst)
        Catch
        End Try
    End Sub

    Public Sub SendData(ByVal Data As String)
        Dim By() As Byte = Encoding.ASCII.GetBytes(Data)
        SyncLock Clients
            For Each Client As Socket In Clients.ToArray()
                Try
                    Client.Send(By)
                Catch
                    ' Gone or stalled: dropped, and the other clients still get the text.
                    Client.Close()
                    Clients.Remove(Client)
                End Try
            Next
        End SyncLock
    End Sub

    Public Sub StopServer()
        SyncLock Clients
            _Listen = False
            For Each Client As Socket In Clients
                Client.Close()
            Next
            Clients.Clear()
        End SyncLock
        If Listener IsNot Nothing Then Listener.Close()
    End Sub
End Class
