' Opens a TCP connection to the address and port set through Adresse and Port, then polls it on a
' background thread and raises DipRec with each batch of bytes. OpenDip sets Stat before starting
' GetDtaSkt, and CloseDip clears Stat so that loop ends.
Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Net.Sockets

Public Class Dip
    Private _Adr As String = "", _Port As Integer = 2101
    Private DipSkt As Socket = Nothing
    Private Stat As Boolean = False, _Run As Boolean = False
    Public Delegate Sub ArData(ByVal sender As Object, ByVal Dta() As Byte)
    Public Event DipRec As ArData

    Public WriteOnly Property Adresse() As String
        Set(ByVal value As String)
            _Adr = value
        End Set
    End Property

    Public WriteOnly Property Port() As String
        Set(ByVal value As String)
            Try
                ' If CInt fails, the previous port is kept.
                _Port = CInt(value)
            Catch ex As Exception
                MsgBox("Invalid port" & vbCrLf & "Pls check & retry", , "SXBlue RTN")
            End Try
        End Set
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return _Run
        End Get
    End Property

    Public Function OpenDip() As Boolean
        Dim RcvThread As Thread
        ' IPAddress.Parse throws outside the Try when _Adr is not a literal address.
        Dim Ep As New IPEndPoint(IPAddress.Parse(_Adr), _Port)
        DipSkt = New Socket(Ep.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
        Try : DipSkt.Connect(Ep) : Catch ex As Exception : DipSkt.Close() : Return False : End Try : Stat = True
        RcvThread = New Thread(AddressOf GetDtaSkt) : RcvThread.Start() : _Run = True : Return True
    End Function

    Public Function CloseDip() As Boolean
        ' The 500 ms wait exceeds the loop's 250 ms pause, giving GetDtaSkt time to see Stat
        ' cleared before the socket closes.
        Stat = False : Thread.Sleep(500) : DipSkt.Close() : DipSkt = Nothing : _Run = False : Return True
    End Function

    Private Sub GetDtaSkt()
        Dim i As Integer = 0
        DipSkt.ReceiveTimeout = 100
        Do While Stat
            i = DipSkt.Available
            ' Reads only once the count is steady across two checks, for example 12 then 12 reads
            ' 12 bytes.
            If i > 0 And DipSkt.Available = i Then
                Dim Dta(i - 1) As Byte
                i = DipSkt.Receive(Dta) : RaiseEvent DipRec(Me, Dta)
            End If : Thread.Sleep(250)
        Loop
    End Sub

End Class
