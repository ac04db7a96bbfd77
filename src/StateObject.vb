Imports System.Net.Sockets
Imports System.Text

' Used to pass data for async socket calls
Public Class StateObject
    ' Client socket.
    Public Worksocket As Socket = Nothing
    ' Size of receive buffer.
    Public Const BufferSize As Integer = 2048
    ' Receive buffer.
    Public buffer(BufferSize) As Byte
    ' Received data string.
    Public sb As New StringBuilder
End Class
