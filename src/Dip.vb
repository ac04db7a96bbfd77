Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.ComponentModel

Public Class Dip
    Private _Adr As String = ""     'Adresse IP (serveur DIPs) 
    Private _Port As Integer = 2101 'Port IP (Serveur DIPs)
    Private DipSkt As Socket = Nothing  'Socket utilisé pour la communication
    Private Stat As Boolean = False     'End of reading process (false -> break)
    Private _Run As Boolean = False     'Status reading DIP flow (false -> not started)

    Public Delegate Sub ArData(ByVal sender As Object, ByVal Dta As Byte())

    'Event trame recue
    Public Event DipRec As ArData
    'Adresse IP 
    Public WriteOnly Property Adresse() As String
        Set(ByVal value As String)
            _Adr = value
        End Set
    End Property
    Public WriteOnly Property Port() As String
        Set(ByVal value As String)
            Try
                ' A non-numeric string fails the conversion, so the previous port is kept.
                _Port = value
            Catch ex As Exception
                MsgBox("Invalid port" & vbCrLf & "Pls check & retry", , "Briraria GNSS Tools")
            End Try
        End Set
    End Property
    'True si connexion IP ok
    Public ReadOnly Property IsRunning As Boolean
        Get
            Return _Run
        End Get
    End Property
    'Ouverture du port Dip
    Public Function OpenDip() As Boolean
        ' Parse needs a literal IP address, and its failure reaches the caller.
        Dim Ep As New IPEndPoint(IPAddress.Parse(_Adr), _Port)
        DipSkt = New Socket(Ep.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
        Try
            DipSkt.Connect(Ep)
        Catch ex As Exception
            DipSkt.Close()
            Return False
        End Try
        Stat = True
        'Start reading process  in a thread
        Dim t As New Thread(AddressOf GetDtaSkt)
        t.Start()
        _Run = True
        Return True
    End Function
    'Fermeture du port courant
    Public Function CloseDip() As Boolean
        ' The reader loop ends within one 250 ms pause.
        Stat = False
        ' Errors are swallowed, even when no socket was ever opened, so CloseDip always returns
        ' True.
        Try
            DipSkt.Shutdown(SocketShutdown.Both)
            DipSkt.Close()
            DipSkt.Dispose()
        Catch
        End Try
        _Run = False
        Return True
    End Function
    'Lecture et recuperation des données
    Private Sub GetDtaSkt()
        Dim lg As Integer = 0
        DipSkt.ReceiveTimeout = 100
        'While the reading is running continue in background
        ' CloseDip may close the socket while a pass uses it; the reader then ends.
        Try
            While Stat
                lg = DipSkt.Available
                ' Data is read only when two successive reads of Available agree.
                If lg > 0 And DipSkt.Available = lg Then
                    Dim bf(lg - 1) As Byte
                    lg = DipSkt.Receive(bf)
                    ' Raised on the background thread, so Windows Forms handlers must marshal to the
                    ' UI thread.
                    RaiseEvent DipRec(Me, bf)
                End If
                Thread.Sleep(250)
            End While
        Catch
        End Try
    End Sub

End Class
