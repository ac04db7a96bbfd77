' Build skeleton, to be replaced by the real class.
Public Class TcpServ
    Public PortToList As Integer
    Public IsListen As Boolean
    Public Function StartListen() As Boolean
        Return False
    End Function
    Public Sub SendData(ByVal s As String)
    End Sub
    Public Sub StopServer()
    End Sub
End Class
