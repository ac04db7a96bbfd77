' Connects to an NTRIP caster over TCP, requests a mountpoint stream with an HTTP-style GET, and
' passes the correction bytes to the caller. OpenNtrip starts an asynchronous connect. OpenOk
' finishes it and calls ImgIsopen, which posts a receive and then sends the request.
' HaveBeenReceived reads the first reply and raises NtripAccepted; unless Rsynch is set, it then
' chains CorrectionReceived receives that raise DipRec for each chunk, and with Rsynch set the
' caller polls ReadSync instead. GetTable is a separate blocking fetch of the source table on its
' own socket, while DipSkt is shared by all callbacks until CloseDip sets it to Nothing.
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.Text
Public Class Ntrip
    Public Delegate Sub NtripAccept(sender As Object, accept As String, Motif As String)
    Public Delegate Sub ArData(sender As Object, Dta As Byte())
    Public Event NtripAccepted As NtripAccept
    Public Event DipRec As ArData
    ''' <summary>
    ''' The single data-link socket; each async callback reassigns it from its state object, and
    ''' once CloseDip sets it to Nothing, Nsend returns False.
    ''' </summary>
    Dim DipSkt As Socket = Nothing
    ''' <summary>
    ''' Keeps the GetDtaSkt polling loop alive; CloseDip clears it to end that loop.
    ''' </summary>
    Dim Stat As Boolean = False
    Dim _Usr As String
    Dim _Pwd As String
    Dim _Ipadr As String
    Dim _Table As String
    Dim _Prt As Integer
    Dim _Src As String
    Dim _Run As Boolean = False
    ''' <summary>
    ''' When True, no reader thread or receive chain is started after the caster accepts, so all
    ''' reads go through ReadSync.
    ''' </summary>
    Dim _Rsynch As Boolean = False
    Dim _GGA As String
    ''' <summary>
    ''' True only between sending the mountpoint request and the first reply, so HaveBeenReceived
    ''' treats just that reply as the caster's answer; Nsend clears it.
    ''' </summary>
    Dim WaitForAnswer As Boolean = False
    ''' <summary>
    ''' Set by OpenOk whenever the connect callback runs, whether or not the connect succeeded;
    ''' ConnectTimeOut checks it after 10 seconds.
    ''' </summary>
    Dim ConnectionOk As Boolean = False
    Dim Connectdone As New ManualResetEvent(False)
    Dim SendDone As New ManualResetEvent(False)
    Dim Recdone As New ManualResetEvent(False)
    WriteOnly Property Usr() As String
        Set(value As String)
            _Usr = value
        End Set
    End Property
    WriteOnly Property Pwd() As String
        Set(value As String)
            _Pwd = value
        End Set
    End Property
    WriteOnly Property IpAdr() As String
        Set(value As String)
            _Ipadr = value
        End Set
    End Property
    ''' <summary>
    ''' CInt converts the text, so "2101" gives 2101 and "2101.5" rounds half to even, giving 2102.
    ''' A non-numeric value shows a message and leaves the previous port unchanged, which is 0 if
    ''' none was ever set.
    ''' </summary>
    WriteOnly Property Port() As String
        Set(value As String)
            Try
                _Prt = CInt(value)
            Catch ex As Exception
                MsgBox("Invalid port" + vbCrLf + "Pls check & retry", MsgBoxStyle.OkOnly, "SXBlue RTN")
            End Try
        End Set
    End Property
    ReadOnly Property Table() As String
        Get
            Return _Table
        End Get
    End Property
    WriteOnly Property SrcTc As String
        Set(value As String)
            _Src = value
        End Set
    End Property
    ReadOnly Property IsRunning() As Boolean
        Get
            Return _Run
        End Get
    End Property
    WriteOnly Property Rsynch As Boolean
        Set(value As Boolean)
            _Rsynch = value
        End Set
    End Property
    Public WriteOnly Property GGA As String
        Set(value As String)
            _GGA = value
        End Set
    End Property

    ''' <summary>
    ''' Adds an Authorization: Basic header with user:password in Base64 only when a user name is
    ''' set; both branches end the header block with a blank line. A GGA sentence, if set, follows
    ''' the headers; a GGA left as Nothing compares equal to "" in VB, so no line is added for it.
    ''' </summary>
    Private Function CreateRequest(strRequest As String) As Byte()
        Dim req As String
        Dim endLine As String = vbCrLf
        req = "GET /" + strRequest + " HTTP/1.1" + endLine
        req = req + "User-Agent: NTRIP SxBlueGPS/V-1.3.x" + endLine
        req = req + "Host: " + _Ipadr + endLine
        If _Usr IsNot Nothing AndAlso _Usr <> "" Then
            Dim strHash As String
            strHash = ToBase64(_Usr + ":" + _Pwd)
            req = req + "Authorization: Basic " + strHash + endLine + endLine
        Else
            req = req + endLine
        End If
        If _GGA <> "" Then req = req + _GGA + endLine
        Return Encoding.ASCII.GetBytes(req)
    End Function
    ''' <summary>
    ''' ASCII encoding turns any non-ASCII character in the credentials into '?' before the Base64
    ''' step.
    ''' </summary>
    Private Function ToBase64(str As String) As String
        Dim enc As Encoding = Encoding.ASCII
        Dim buff As Byte() = enc.GetBytes(str)
        Return Convert.ToBase64String(buff, 0, buff.Length)
    End Function
    ''' <summary>
    ''' Asynchronous handshake run from OpenOk. The receive is posted before the request goes out,
    ''' so the caster's reply lands in HaveBeenReceived; both operations share one StateObject whose
    ''' buffer takes up to 1024 bytes.
    ''' </summary>
    Private Sub ImgIsopen()
        If DipSkt.Connected = False Then
            RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
            Exit Sub
        End If
        Dim req() As Byte
        ' _Src is split on ";" and field 1 is the mountpoint, so "a;MOUNT;b" requests "/MOUNT"; a
        ' value with no ";" throws here.
        Dim Src() As String = _Src.Split(";")
        Dim Srct As String = Src(1)
        req = CreateRequest(Srct)

        WaitForAnswer = True
        Dim state As New StateObject()
        state.Worksocket = DipSkt
        DipSkt.BeginReceive(state.buffer, 0, 1024, SocketFlags.None, AddressOf HaveBeenReceived, state)
        Thread.Sleep(100)
        Try
            DipSkt.BeginSend(req, 0, req.Length, SocketFlags.None, AddressOf HaveBeenSend, state)
        Catch ex As Exception
            RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
        End Try
    End Sub
    ''' <summary>
    ''' Blocking handshake that pumps the UI message loop while waiting up to 5 seconds for the
    ''' reply, then starts the GetDtaSkt polling thread unless Rsynch is set.
    ''' </summary>
    Private Sub Isopen()
        If DipSkt.Connected = False Then
            RaiseEvent NtripAccepted(Me, "Nok", "Can't open connection")
            Exit Sub
        End If
        Dim delay As Integer = 0, ix As Integer = 0, BigMsg() As Byte = Nothing
        Dim Msg As String = "", strtTime As DateTime = DateTime.Now
        Dim Src() As String = _Src.Split(";")
        Dim Srct As String = Src(1)
        Dim RTxt As String = ""
        DipSkt.Send(CreateRequest(Srct), CreateRequest(Srct).Length, SocketFlags.None)
        ' ix is the sum of three IndexOf results, each -1 when its word is absent, so with none
        ' found ix is -3; the loop ends once the sum exceeds 1, e.g. "ICY 200 OK" gives -1 + 8 - 1
        ' = 6.
        While Not ((ix > 1) Or (delay > 5000))
            System.Windows.Forms.Application.DoEvents()
            Try
                ' The buffer is one byte longer than Available, so with nothing queued Receive
                ' waits up to the socket's ReceiveTimeout; a timeout exception is swallowed and
                ' the loop continues.
                ReDim BigMsg(DipSkt.Available)
                DipSkt.Receive(BigMsg)
                Msg = Msg + Encoding.ASCII.GetString(BigMsg, 0, BigMsg.Length)
                RTxt = Msg.ToUpper
                ix = RTxt.IndexOf("END")
                ix = ix + RTxt.IndexOf("OK")
                ix = ix + RTxt.IndexOf("UNAUTHORIZED")
                System.Windows.Forms.Application.DoEvents()
            Catch
            End Try
            delay = CInt(DateTime.Now.Subtract(strtTime).TotalMilliseconds)
            Application.DoEvents()
        End While
        Msg = Msg.ToUpper
        If Msg.Contains("UNAUTHORIZED") Then
            MsgBox("Connection unauthorized" + vbCrLf + "Check usr & pwd", MsgBoxStyle.Critical, "SXBlue RTN")
            Try
                DipSkt.Close()
                Exit Sub
            Catch
            End Try
        ElseIf delay > 5000 Then
            MsgBox("Connection TimeOut !", MsgBoxStyle.Information, "SXBlue RTN")
            Try
                DipSkt.Close()
            Catch
            End Try
            Exit Sub
        End If
        If Not _Rsynch Then
            Dim TJob As New Threading.Thread(AddressOf GetDtaSkt)
            TJob.Start()
            _Run = True
        End If
        Stat = True
    End Sub
    ''' <summary>
    ''' Callback of BeginConnect. ConnectionOk is set before EndConnect, so ConnectTimeOut stays
    ''' silent even when the connect fails and the Catch here reports it instead; on success the
    ''' handshake continues in ImgIsopen.
    ''' </summary>
    Private Sub OpenOk(result As IAsyncResult)
        ConnectionOk = True
        Try
            Connectdone.Set()
            Dim _socket As Socket = DirectCast(result.AsyncState, Socket)       ' Récup du Socket créateur de l'appel
            _socket.EndConnect(result)                                          ' Fin de la connection 
            DipSkt = _socket
        Catch
            MsgBox("Socket Error !", MsgBoxStyle.Critical, "Briraria GNSS Tools")
            ' The caller closes the link on this answer.
            RaiseEvent NtripAccepted(Me, "Nok", "Socket Error !")
            Exit Sub
        End Try
        ImgIsopen()
    End Sub
    ''' <summary>
    ''' Shared completion for the handshake send and every Nsend; it ends the send and signals
    ''' SendDone.
    ''' </summary>
    Private Sub HaveBeenSend(result As IAsyncResult)
        Dim state As StateObject = DirectCast(result.AsyncState, StateObject)
        DipSkt = state.Worksocket
        ' A send that failed (caster gone, socket closed) must not throw on this pool thread.
        Try
            DipSkt.EndSend(result)
        Catch
        End Try
        SendDone.Set()
    End Sub
    ''' <summary>
    ''' Recdone is signaled before EndReceive, so it fires even when the receive fails. Checks run
    ''' in the order END, UNAUTHORIZED, OK, so a source-table reply, which carries both "200 OK" and
    ''' "ENDSOURCETABLE", is reported as END. A zero-byte read raises nothing and leaves
    ''' WaitForAnswer True.
    ''' </summary>
    Private Sub HaveBeenReceived(result As IAsyncResult)
        Dim state As StateObject = DirectCast(result.AsyncState, StateObject)
        DipSkt = state.Worksocket
        Dim bytesread As Integer
        Recdone.Set()
        Try
            bytesread = DipSkt.EndReceive(result)
        Catch
            If WaitForAnswer Then RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
            Exit Sub
        End Try
        If WaitForAnswer Then
            If bytesread > 0 Then
                Dim Rsp As String = System.Text.Encoding.ASCII.GetString(state.buffer, 0, bytesread)
                Rsp = Rsp.ToUpper
                WaitForAnswer = False
                If Rsp.Contains("END") Then
                    RaiseEvent NtripAccepted(Me, "Nok", "END")
                    Exit Sub
                End If
                If Rsp.Contains("UNAUTHORIZED") Then
                    RaiseEvent NtripAccepted(Me, "Nok", "UNAUTHORIZED")
                    Exit Sub
                End If
                If Rsp.Contains("OK") Then
                    RaiseEvent NtripAccepted(Me, "Ok", "AUTHORIZED")
                    _Run = True
                    ' With Rsynch the caller reads by polling ReadSync, so no reader of ours runs.
                    If Not _Rsynch Then
                        state.Worksocket = DipSkt
                        DipSkt.BeginReceive(state.buffer, 0, 1024, SocketFlags.None, AddressOf CorrectionReceived, state)
                    Else
                        Stat = True
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' One step of the receive chain. The bytes are copied out before the next BeginReceive because
    ''' that call reuses state.buffer, and the event is raised only after re-arming. A zero-byte
    ''' read or a failed EndReceive ends the chain with no event.
    ''' </summary>
    Private Sub CorrectionReceived(result As IAsyncResult)
        Dim state As StateObject = DirectCast(result.AsyncState, StateObject)
        DipSkt = state.Worksocket
        Dim bytesread As Integer
        Try
            bytesread = DipSkt.EndReceive(result)
        Catch
            Exit Sub
        End Try
        If bytesread > 0 Then
            Dim buf(bytesread - 1) As Byte
            Array.Copy(state.buffer, buf, bytesread)
            Recdone.Set()
            Try
                DipSkt.BeginReceive(state.buffer, 0, 1024, SocketFlags.None, AddressOf CorrectionReceived, state)
            Catch
            End Try
            RaiseEvent DipRec(Me, buf)
        End If
    End Sub
    ''' <summary>
    ''' Reads only when Available is unchanged across a 100 ms pause, so a count that stopped
    ''' growing counts as a complete burst. For example, 40 bytes then 40 again yields one 40-byte
    ''' DipRec, while 40 then 95 waits for the next round.
    ''' </summary>
    Private Sub GetDtaSkt()
        Dim Rtr As Integer = 0
        While Stat
            Rtr = DipSkt.Available
            Thread.Sleep(100)
            If Rtr > 0 And DipSkt.Available = Rtr Then
                Dim dta(Rtr - 1) As Byte
                Rtr = DipSkt.Receive(dta)
                RaiseEvent DipRec(Me, dta)
            End If
            Thread.Sleep(250)
        End While
    End Sub
    ''' <summary>
    ''' Runs on its own thread started by OpenNtrip; after 10 seconds, if OpenOk never ran, it
    ''' closes the pending socket and tells the user.
    ''' </summary>
    Private Sub ConnectTimeOut()
        Thread.Sleep(10000)
        If Not ConnectionOk Then
            DipSkt.Close()
            DipSkt.Dispose()
            MsgBox("Bad IP address or Port" + vbCrLf + _
                   "Pls check and retry", MsgBoxStyle.Critical, "Briraria GNSS Tools")
        End If
    End Sub
    ''' <summary>
    ''' Fetches the source table synchronously on a separate socket, independent of DipSkt. When the
    ''' host name resolves, the last IPv4 address in the list replaces _Ipadr; otherwise _Ipadr must
    ''' already be a literal address. It returns True with whatever arrived stored in Table, and
    ''' returns False only for a bad address or a failed connect.
    ''' </summary>
    Public Function GetTable() As Boolean
        Dim hosts As IPHostEntry
        Dim i As Integer = 0
        Try
            hosts = Dns.GetHostEntry(_Ipadr)
            If hosts.AddressList.Length > 1 Then
                i = 1
            End If
            For i = 0 To hosts.AddressList.Length - 1
                If (hosts.AddressList(i).AddressFamily = AddressFamily.InterNetwork) Then
                    _Ipadr = hosts.AddressList(i).ToString
                End If
            Next
        Catch ex As Exception
        End Try

        Dim ipepS As IPEndPoint
        Try
            ipepS = New IPEndPoint(IPAddress.Parse(_Ipadr), _Prt)
        Catch
            MsgBox("Bad address, " + vbCrLf + "Pls check & retry", MsgBoxStyle.Critical, "SXBlueRTN")
            Return False
        End Try
        Dim dpSkt = New System.Net.Sockets.Socket(ipepS.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
        dpSkt.ReceiveBufferSize = 65536
        ' A 100 ms ReceiveTimeout limits how long each Receive blocks when nothing is queued, so
        ' the loop below keeps checking its 10-second limit.
        dpSkt.ReceiveTimeout = 100
        Try
            dpSkt.Connect(ipepS)
        Catch ex As SocketException
            dpSkt.Close()
            Return False
        End Try

        Dim delay As Integer = 0, ix As Integer = 0, BigMsg() As Byte = Nothing
        Dim Msg As String = "", strtTime As DateTime = DateTime.Now
        Dim req As String = "GET / HTTP/1.0" + vbCrLf + "User-Agent: NTRIP SxBlueGPS/V-1.3" + vbCrLf + "Host: " + _Ipadr + vbCrLf + vbCrLf
        dpSkt.Send(Encoding.ASCII.GetBytes(req))
        Cursor.Current = Cursors.WaitCursor
        ' InStr is 1-based and returns 0 when "END" is absent, so any match ends the loop.
        While Not ((ix <> 0) Or (delay > 10000))
            System.Windows.Forms.Application.DoEvents()
            Try
                ' The buffer is one byte longer than Available; only the bytes received are kept.
                ReDim BigMsg(dpSkt.Available)
                Msg = Msg + Encoding.ASCII.GetString(BigMsg, 0, dpSkt.Receive(BigMsg))
                ix = InStr(Msg, "END")
            Catch
            End Try
            delay = CInt(DateTime.Now.Subtract(strtTime).TotalMilliseconds)
            Thread.Sleep(100)
        End While
        Cursor.Current = Cursors.Default
        dpSkt.Close()
        _Table = Msg
        Return True
    End Function
    ''' <summary>
    ''' Clearing Stat first lets GetDtaSkt leave its loop; the 500 ms pause covers its 350 ms of
    ''' sleeps per round before the socket is shut down. Errors from a missing or already closed
    ''' socket are swallowed, and the function returns True in every case.
    ''' </summary>
    Public Function CloseDip() As Boolean
        Stat = False
        Thread.Sleep(500)
        System.Windows.Forms.Application.DoEvents()
        Try
            DipSkt.Shutdown(SocketShutdown.Both)
            DipSkt.Close()
        Catch
        End Try
        DipSkt = Nothing
        _Run = False
        Return True
    End Function
    ''' <summary>
    ''' Sends text, such as a GGA update, asynchronously; True means only that the send started.
    ''' WaitForAnswer is cleared so later incoming data is not taken as the handshake reply.
    ''' </summary>
    Public Function Nsend(Tsend As String) As Boolean
        Dim repData() As Byte
        repData = Encoding.ASCII.GetBytes(Tsend)
        If DipSkt Is Nothing Then
            Return False
        End If
        If Not DipSkt.Connected Then Return False
        WaitForAnswer = False
        Try
            Dim state As New StateObject
            state.Worksocket = DipSkt
            DipSkt.BeginSend(repData, 0, repData.Length, SocketFlags.None, AddressOf HaveBeenSend, state)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns Nothing when no bytes are queued or the socket cannot be queried or read.
    ''' </summary>
    Public Function ReadSync() As Byte()
        ' Reads exactly the bytes queued at the moment of the call, so a single call may return
        ' only part of a message.
        Dim rep() As Byte
        Dim Rtr As Integer
        Try
            Rtr = DipSkt.Available
        Catch
            Return Nothing
        End Try
        If Rtr > 0 Then
            ReDim rep(Rtr - 1)
        Else
            Return Nothing
        End If
        Try
            Rtr = DipSkt.Receive(rep)
            Return rep
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns immediately; True means only that BeginConnect and the timeout thread started, and
    ''' the outcome comes later through NtripAccepted. The address is chosen as in GetTable, and the
    ''' socket is always IPv4 with a 10-second receive timeout for blocking reads.
    ''' </summary>
    Public Function OpenNtrip() As Boolean
        Dim hosts As IPHostEntry
        Dim i As Integer
        Try
            hosts = Dns.GetHostEntry(_Ipadr)
            If hosts.AddressList.Length > 1 Then
                i = 1
            End If
            For i = 0 To hosts.AddressList.Length - 1
                If (hosts.AddressList(i).AddressFamily = AddressFamily.InterNetwork) Then
                    _Ipadr = hosts.AddressList(i).ToString
                End If
            Next
        Catch ex As Exception
        End Try

        Dim ipepS As IPEndPoint
        ' A name that didn't resolve is not an address either.
        Try
            ipepS = New IPEndPoint(IPAddress.Parse(_Ipadr), _Prt)
        Catch
            Return False
        End Try
        DipSkt = New System.Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        DipSkt.ReceiveTimeout = 10000
        DipSkt.SendTimeout = 2000
        DipSkt.DontFragment = True
        DipSkt.ReceiveBufferSize = 16384
        Connectdone.Reset()
        Try
            ' Cleared first: OpenOk can run before BeginConnect returns.
            ConnectionOk = False
            DipSkt.BeginConnect(ipepS, AddressOf OpenOk, DipSkt)
            Dim Tcnx As New Thread(AddressOf ConnectTimeOut)
            Tcnx.Start()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


End Class
