Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text



''' <summary>
''' Wraps one NTRIP caster link: GetTableNtrip fetches the source table on its own socket, and
''' OpenNtrip opens the correction stream on DipSkt. Events are raised from socket callbacks and
''' worker threads, not from the UI thread.
''' </summary>
Public Class Ntrip
    Dim _Usr As String 'L usr de la connection Ntrip
    Dim _Pwd As String
    Dim _Ipadr As String
    Dim _Table As String
    Dim _Prt As Integer
    Dim _Src As String
    Dim DipSkt As Socket = Nothing 'Socket de reception des donnees
    Dim Stat As Boolean = False
    Dim _Run As Boolean = False
    Dim _Rsynch As Boolean = False
    Dim _GGA As String
    Dim WaitForAnswer As Boolean = False 'L attente d une reponse au request
    Dim ConnectionOk As Boolean = False

    Public Delegate Sub ArData(ByVal sender As Object, ByVal Dta() As Byte)
    ''' <summary>
    ''' accept is "Ok" or "Nok"; Motif carries the reason, such as "END", "UNAUTHORIZED" or
    ''' "AUTHORIZED".
    ''' </summary>
    Public Delegate Sub NtripAccept(ByVal sender As Object, ByVal accept As String, ByVal Motif As String)
    Public Delegate Sub TableReceived(ByVal sender As Object, ByVal Statut As Boolean)

    Public Event NtripAccepted As NtripAccept
    Public Event DipRec As ArData
    Public Event TableRec As TableReceived


    Dim Connectdone As New ManualResetEvent(False)
    Dim SendDone As New ManualResetEvent(False)
    Dim Recdone As New ManualResetEvent(False)

    Private Trec As Thread

    Public WriteOnly Property Usr() As String
        Set(ByVal value As String)
            _Usr = value
        End Set
    End Property

    Public WriteOnly Property Pwd() As String
        Set(ByVal value As String)
            _Pwd = value
        End Set
    End Property

    Public WriteOnly Property IpAdr() As String
        Set(ByVal value As String)
            _Ipadr = value
        End Set
    End Property

    Public WriteOnly Property Port() As String
        Set(ByVal value As String)
            Try
                ' A non-numeric value shows a message and leaves _Prt at its previous value, which
                ' is 0 if it was never set.
                _Prt = CInt(value)

            Catch ex As Exception
                MsgBox("Invalid port" & vbCrLf & "Pls check & retry", MsgBoxStyle.OkOnly, "Briraria GNSS Tools")
            End Try
        End Set
    End Property

    Public ReadOnly Property Table() As String
        Get
            Return _Table
        End Get
    End Property

    Public WriteOnly Property SrcTc() As String
        Set(ByVal value As String)
            _Src = value
        End Set
    End Property
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return _Run
        End Get
    End Property
    Public WriteOnly Property Rsynch() As Boolean
        Set(ByVal value As Boolean)
            _Rsynch = value 'Pour connex reception synch (sans evenement)
        End Set
    End Property
    Public WriteOnly Property GGA() As String
        Set(ByVal value As String)
            _GGA = value
        End Set
    End Property


    Private Function CreateRequest(ByVal strRequest As String) As Byte()
        'Cette function crée une string complete pour le request du rover a envoyer au server Ntrip SOurceTable
        'et la transforme en tablef Bytes pour l envoi
        Dim Header As String
        Dim credentials As String
        Dim Fst As String = vbCrLf 'CHR(10) avec vbLf (pas OK !!!)

        Header = "GET /" & strRequest & " HTTP/1.1" & Fst

        Header = Header & "User-Agent: NTRIP EOSGNSS/V-1.3.x" & Fst
        Header = Header & "Host: " & _Ipadr & Fst


        If Not _Usr Is Nothing AndAlso _Usr <> "" Then
            credentials = ToBase64(_Usr & ":" & _Pwd)


            ' The doubled CRLF ends the header block, so the GGA line below follows it as the
            ' first data after the headers. Without credentials, the empty line follows Host.
            Header = Header & "Authorization: Basic " & credentials & Fst & Fst

        Else
            Header = Header & Fst
        End If
        'Pour le cas v1 rsynch
        If _GGA <> "" Then Header = Header & _GGA & Fst

        ' Encoding.ASCII turns any non-ASCII character into '?', so user names and passwords must
        ' be plain ASCII.
        Return System.Text.Encoding.ASCII.GetBytes(Header)
    End Function

    Private Function ToBase64(ByVal str As String) As String

        Dim ae As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim ab() As Byte = ae.GetBytes(str)
        Return Convert.ToBase64String(ab, 0, ab.Length)

    End Function

    Private Sub ImgIsopen()
        'Ce rocedure reoit la requete de connection de la station de base
        'si elle matche avec lstation choisie le renvoie de la source table sera "OK" sinon "END"
        'avec cr)ation et test RQ

        Dim By() As Byte 'Sera le buffer de reception du get
        Dim Tb() As String
        Dim Sr As String

        If DipSkt.Connected = False Then
            RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
            Exit Sub
        End If

        ' Field 1 of the semicolon-separated source entry is the mountpoint to request. An entry
        ' without a ';' throws here.
        Tb = _Src.Split(";"c)
        Sr = Tb(1)

        By = CreateRequest(Sr)
        ' Set before the receive is posted, so HaveBeenReceived treats the first reply as the
        ' caster's answer.
        WaitForAnswer = True


        Dim state As New StateObject()
        state.Worksocket = DipSkt
        'Pour la reception du renvoi ok end unauthorize
        DipSkt.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf HaveBeenReceived), state)
        'Then send
        Thread.Sleep(100)
        Try
            DipSkt.BeginSend(By, 0, By.Length, SocketFlags.None, New AsyncCallback(AddressOf HaveBeenSend), state)
        Catch
            RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
        End Try

    End Sub

    Private Sub Isopen()
        Dim By() As Byte = Nothing 'Sera le buffer de reception du get
        Dim Tout As Integer = 0
        Dim wo As Integer = 0
        Dim Tstp As Date
        Dim Tb() As String
        Dim Sr As String
        Dim Rep As String = ""



        If DipSkt.Connected = False Then
            RaiseEvent NtripAccepted(Me, "Nok", "Can't open connection")
            Exit Sub
        End If

        Tstp = Date.Now
        Tb = _Src.Split(";"c)
        Sr = Tb(1)

        Dim Battente As String = ""
        DipSkt.Send(CreateRequest(Sr), CreateRequest(Sr).Length, SocketFlags.None)


        ' Each IndexOf gives -1 when absent, so nothing found sums to -3. For example, "OK" at
        ' index 9 with the others absent gives -1+9-1=7, which ends the loop, while "OK" at index
        ' 2 sums to 0 and keeps waiting.
        While wo <= 1 And Tout <= 5000
            Application.DoEvents() 'Pir passer le temps 1 sec 2016/09/24
            Try
                ' A VB bound gives one more byte than Available. On this non-blocking socket, a
                ' Receive with nothing waiting throws and the Catch just polls again.
                By = New Byte(DipSkt.Available) {}
                DipSkt.Receive(By)
                Rep = Rep & System.Text.Encoding.ASCII.GetString(By, 0, By.Length)
                Battente = Rep.ToUpper
                wo = Battente.IndexOf("END")
                wo = wo + Battente.IndexOf("OK")
                wo = wo + Battente.IndexOf("UNAUTHORIZED")
                Application.DoEvents()
            Catch
            End Try
            Tout = CInt(Date.Now.Subtract(Tstp).TotalMilliseconds)
            Application.DoEvents()
        End While
        Rep = Rep.ToUpper
        ' Tested before the timeout, so a rejection is reported even when it arrived near the 5000
        ' ms limit.
        If Rep.Contains("UNAUTHORIZED") Then
            MsgBox("Connection unauthorized" & vbCrLf & "Check usr & pwd", MsgBoxStyle.Critical, "Briraria GNSS Tools")
            Try
                DipSkt.Close()
                Exit Sub
            Catch
            End Try
        ElseIf Tout > 5000 Then
            MsgBox("Connection TimeOut !", MsgBoxStyle.Information, "BRIRARIA GNSS Tools")
            Try
                DipSkt.Close()
            Catch
            End Try
            Exit Sub
        End If

        'Ouvra le thread de reception des datas ou pas (si seulement byte par byte pour synch port?
        If _Rsynch = False Then
            Dim td As New Thread(AddressOf GetDtaSkt)
            td.Start()
            _Run = True
        End If
        Stat = True
    End Sub

    Private Sub OpenOk(ByVal result As IAsyncResult)
        'Realise que la socket est ok et lajoute a la liste pour le futur envoi

        ConnectionOk = True

        Try
            ' Released before EndConnect, so anyone waiting on it wakes whether or not the connect
            ' succeeded.
            Connectdone.Set()
            Dim worksocket As Socket = CType(result.AsyncState, Socket)
            worksocket.EndConnect(result)
            DipSkt = worksocket
        Catch
            MsgBox("Socket Error !", MsgBoxStyle.Critical, "Briraria GNSS Tools")
            ' The caller closes the link on this answer.
            RaiseEvent NtripAccepted(Me, "Nok", "Socket Error !")
            Exit Sub
        End Try

        ImgIsopen()

    End Sub

    Private Sub HaveBeenSend(ByVal result As IAsyncResult)
        'Provient du send dans ImgIsopen pour detection  de la bonne connexions

        Dim state As StateObject = CType(result.AsyncState, StateObject)
        DipSkt = state.Worksocket

        'Comtine par le Send apres connect pour envoi du requestt
        ' A send that failed (caster gone, socket closed) must not throw on this pool thread.
        Try
            DipSkt.EndSend(result)
        Catch
        End Try
        SendDone.Set()



    End Sub

    Private Sub HaveBeenReceived(ByVal result As IAsyncResult)
        'Provoque par le LookImgIsopen dans Connect donne le retour du Request, et analyse le contenu de cette
        'reception pour detecter si c est la sourcetable ok qui est retournee




        Dim S As String
        Dim RxBytes As Integer
        Dim state As StateObject = CType(result.AsyncState, StateObject)
        DipSkt = state.Worksocket


        ' Set before EndReceive, so it signals completion even when the receive failed.
        Recdone.Set()

        'Recoit la retour du request 
        Try
            RxBytes = DipSkt.EndReceive(result)
        Catch
            If WaitForAnswer Then RaiseEvent NtripAccepted(Me, "Nok", "No Connection !")
            Exit Sub
        End Try

        ' Only the first non-empty reply is analysed. A zero-byte reply raises no NtripAccepted
        ' event.
        If WaitForAnswer = True Then
            If RxBytes > 0 Then
                S = Encoding.ASCII.GetString(state.buffer, 0, RxBytes)
                S = S.ToUpper
                WaitForAnswer = False


                ' END is tested first, so a reply holding both END and OK counts as refused. That
                ' covers a caster sending back its source table, which ends in ENDSOURCETABLE.
                If S.Contains("END") Then
                    RaiseEvent NtripAccepted(Me, "Nok", "END")
                ElseIf S.Contains("UNAUTHORIZED") Then
                    RaiseEvent NtripAccepted(Me, "Nok", "UNAUTHORIZED")
                ElseIf S.Contains("OK") Then
                    RaiseEvent NtripAccepted(Me, "Ok", "AUTHORIZED")
                    _Run = True

                    ' Rsynch uses the polling thread; otherwise the CorrectionReceived chain
                    ' delivers data.
                    If _Rsynch = True Then
                        Stat = True
                        Dim td As New Thread(AddressOf GetDtaSkt)
                        td.Start()
                    Else
                        state.Worksocket = DipSkt
                        DipSkt.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf CorrectionReceived), state)

                    End If
                End If


            End If

        End If

    End Sub

    Private Sub CorrectionReceived(ByVal result As IAsyncResult)
        'Recupere les trames RTCM envoyees par la base Ntrip et prepare le renvoi eventuel par le port serie

        Dim RxByt() As Byte
        Dim RxBytes As Integer
        Dim state As StateObject = CType(result.AsyncState, StateObject)

        ' Stays -1 if EndReceive throws, so no empty DipRec event is raised.
        RxBytes = -1


        'Recoit la retour du request 
        DipSkt = state.Worksocket

        Try
            RxBytes = DipSkt.EndReceive(result)
        Catch
        End Try

        If RxBytes > 0 Then
            ' Copies exactly the bytes received, so handlers get a fresh array and never the
            ' reused receive buffer.
            ReDim RxByt(RxBytes - 1)
            Array.Copy(state.buffer, RxByt, RxBytes)

            RaiseEvent DipRec(Me, RxByt)

        End If
        Recdone.Set()
        Try
            ' The receive is re-posted after data. A failed or empty read means the caster or
            ' CloseDip ended the link, so the link is closed and the chain stops.
            Array.Clear(state.buffer, 0, StateObject.BufferSize)
            If RxBytes > 0 Then DipSkt.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf CorrectionReceived), state) Else CloseDip()
        Catch
        End Try
    End Sub

    'Reception asynch de donnees dans le socket pour transfert dans la liste de datas pour envoi par le port serie
    Private Sub GetDtaSkt()
        Dim x As Integer = 0

        ' Stops at the first pass after CloseDip clears Stat, which is at most 500 ms later, or
        ' when CloseDip closes the socket under a pass.
        Try
            While Stat = True
                x = DipSkt.Available

                ' Fewer than 51 waiting bytes stay in the socket until a later pass.
                If x > 50 Then
                    Dim Ta(x - 1) As Byte
                    x = DipSkt.Receive(Ta)
                    RaiseEvent DipRec(Me, Ta)

                End If
                Thread.Sleep(500)
            End While
        Catch
        End Try
    End Sub

    'Attente et verif de l avenement de la socket definie par Connect
    'on ne quittera cette procedure que si sortie de la connect universel (donc prob user ou excep et plsz essais TimOut)
    Private Sub ConnectTimeOut()
        ' Runs on its own thread. If OpenOk has not run within 10 s, the socket is torn down and
        ' the user is told.
        Thread.Sleep(10000)
        If ConnectionOk = False Then
            Try
                DipSkt.Shutdown(SocketShutdown.Both)
                DipSkt.Close()
                DipSkt.Dispose()
            Catch

            End Try
            MsgBox("Bad IP address or Port" & vbCrLf & "Pls check and retry", MsgBoxStyle.Critical, "Briraria GNSS Tools")
        End If


    End Sub



    Private Sub GetTable() ' enervement par par le socket appele par ligne ntrip tool
        Dim By() As Byte = Nothing 'Sera le buffer de reception du get
        Dim Tout As Integer = 0
        Dim wo As Integer = 0
        Dim Tstp As Date
        Dim Worksocket As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim Rep As String = ""

        Worksocket.ReceiveBufferSize = 16536
        ' On this blocking socket, a Receive that sees no data for 1 s throws, and the Catch then
        ' reports the table as failed.
        Worksocket.ReceiveTimeout = 1000

        Try
            Worksocket.Connect(_Ipadr, _Prt)

        Catch ex As SocketException
            RaiseEvent TableRec(Nothing, False)
            Worksocket.Close()
            Worksocket.Dispose()
            Exit Sub
        End Try

        Tstp = Date.Now
        Rep = "GET / HTTP/1.0" & vbCrLf
        Rep = Rep & "User-Agent: NTRIP EOSGNSS/V-1.3" & vbCrLf
        Rep = Rep & "Host: " & _Ipadr & vbCrLf & vbCrLf


        Worksocket.Send(System.Text.Encoding.ASCII.GetBytes(Rep))
        Cursor.Current = Cursors.WaitCursor

        Rep = ""
        ' Stops at the first "END", which the source table's closing ENDSOURCETABLE line supplies,
        ' or after 10 s. Even on timeout, whatever arrived is stored and reported as success.
        While wo = 0 And Tout <= 10000
            Application.DoEvents()
            Try
                ' The buffer is one byte longer than Available; only the bytes received are kept.
                By = New Byte(Worksocket.Available) {}
                Rep = Rep & System.Text.Encoding.ASCII.GetString(By, 0, Worksocket.Receive(By))
                ' InStr is 1-based and returns 0 when absent, so any match ends the loop.
                wo = InStr(Rep, "END")
            Catch
                RaiseEvent TableRec(Nothing, False)
                Worksocket.Close()
                Worksocket.Dispose()
                Exit Sub
            End Try
            Tout = CInt(Date.Now.Subtract(Tstp).TotalMilliseconds)
            Thread.Sleep(100)

        End While

        Worksocket.Close()
        Worksocket.Dispose()

        _Table = Rep
        RaiseEvent TableRec(Nothing, True)


        Exit Sub
    End Sub


    Private Sub TableEvent(ByVal sender As Object, ByVal Statut As Boolean)
        RaiseEvent TableRec(Nothing, False)
    End Sub

    Public Sub GetTableNtrip()
        Trec = New Thread(AddressOf GetTable)
        Trec.Priority = ThreadPriority.BelowNormal
        Trec.Start()
    End Sub
    Public Function KillTrec() As Boolean
        If Trec IsNot Nothing AndAlso Trec.IsAlive Then Trec.Abort()
        Return True
    End Function

    Public Function CloseDip() As Boolean
        ' GetDtaSkt sees this on its next pass and exits.
        Stat = False 'Tue le thread de reception des donnees RTCM

        Try
            ' No Shutdown first: it throws once the caster has dropped the link, and the Close
            ' after it was skipped, leaving the receive chain spinning on the open socket.
            DipSkt.Close()
            DipSkt.Dispose()
        Catch
        End Try
        _Run = False
        Return True
    End Function

    Public Function Nsend(ByVal Tsend As String) As Boolean
        'Envoie 1 string a partir dun thread via la socket
        Dim BBy() As Byte
        BBy = System.Text.Encoding.ASCII.GetBytes(Tsend)

        If DipSkt Is Nothing Then Return False
        If DipSkt.Connected = False Then Return False

        ' Cleared so that a receive completing after this send is not parsed as the caster's
        ' answer.
        WaitForAnswer = False

        'Send
        Try
            Dim state As New StateObject()
            state.Worksocket = DipSkt
            DipSkt.BeginSend(BBy, 0, BBy.Length, SocketFlags.None, New AsyncCallback(AddressOf HaveBeenSend), state)
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Returns Nothing when nothing is waiting or the socket has failed.
    ''' </summary>
    Public Function ReadSync() As Byte() 'Lis tien sans jamais revenir a rien avec Read asynch
        Dim Abuf() As Byte
        Dim MaxLg As Integer

        Try
            MaxLg = DipSkt.Available
        Catch
            Return Nothing
        End Try

        If MaxLg > 0 Then
            ReDim Abuf(MaxLg - 1)
        Else
            Return Nothing
        End If

        Try
            MaxLg = DipSkt.Receive(Abuf)
            Return Abuf
        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    Public Function OpenNtrip() As Boolean 'Channel selection par sscreen avant connect a Get()


        DipSkt = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        DipSkt.ReceiveTimeout = 1000
        DipSkt.SendTimeout = 1000
        DipSkt.DontFragment = True
        DipSkt.ReceiveBufferSize = 2048 '0x800
        ' Non-blocking mode makes a Receive with no data throw at once instead of waiting.
        DipSkt.Blocking = False


        'Expertim async
        Connectdone.Reset()

        Try
            ' Cleared first: on loopback OpenOk can run before BeginConnect returns.
            ConnectionOk = False
            DipSkt.BeginConnect(_Ipadr, _Prt, New AsyncCallback(AddressOf OpenOk), DipSkt)

            ' This timer thread closes the socket after 10 s unless OpenOk has run by then.
            Dim tout As New Thread(AddressOf ConnectTimeOut)
            tout.Start()
        Catch ex As Exception
            Return False
        End Try
        ' True only means the connect was started. Acceptance arrives later through NtripAccepted.
        Return True


    End Function

End Class
