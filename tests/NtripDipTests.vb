Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' The DIP / NTRIP window against Debian's str2str as caster and a loopback DIP server.
Public Class NtripDipTests
    ''' <summary>
    ''' Source-table entry for the mountpoint. OnCaster gives str2str everything after its first
    ''' eight characters ("STR;MNT;"), so the caster serves mountpoint MNT with the rest as its
    ''' entry, and the tests compare the window's list against this line.
    ''' </summary>
    Const Mnt As String = "STR;MNT;MNT;RTCM 3;1004(1);2;GPS;NET;FRA;48.1;2.5;0;0;X;none;B;N;9600;"

    ' Runs body on the main window (connected to rx when given) while str2str is the caster on
    ' port (login user:pass), relaying what is pushed into port + 1; with -b it hands what the
    ' caster's client sends back to the pusher.
    Private Sub OnCaster(ByVal port As Integer, ByVal body As Action(Of MainForm, TcpClient), Optional ByVal rx As Receiver = Nothing)
        ' str2str reads a TCP server on port + 1 and serves that data as an NTRIP caster on port.
        ' Each test picks its own port, so the pair port and port + 1 never clashes with another
        ' test's caster.
        Dim psi As New ProcessStartInfo("str2str", String.Format("-in tcpsvr://:{0} -out ""ntripc://user:pass@:{1}/MNT:{2}"" -b 1", port + 1, port, Mnt.Substring(8)))
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        Dim cas As Process = Process.Start(psi)
        ' Standard error is redirected, so it is read asynchronously; a pipe left unread could
        ' fill and stall str2str.
        cas.BeginErrorReadLine()
        Dim push As TcpClient = Nothing
        ' str2str needs time before it listens, so connecting is retried every 100 ms for up to 5
        ' seconds. If that never succeeds, body receives Nothing as push.
        Dim limit As Date = Now.AddSeconds(5)
        While push Is Nothing And Now < limit
            Try
                push = New TcpClient("127.0.0.1", port + 1)
            Catch
                Thread.Sleep(100)
            End Try
        End While
        ' The main window starts only after the caster accepts connections, so any login made in
        ' body finds it listening.
        Dim main As MainForm = StartMain()
        Try
            If rx IsNot Nothing Then Connect(main, rx.Port)
            body(main, push)
        Finally
            CloseMain(main)
            ' Killing the caster in Finally also runs after a failed assertion, which frees both
            ' ports.
            cas.Kill()
        End Try
    End Sub

    ' Opens the window as the DIP / NTRIP button does (kept if connect opened it) and fills it.
    Private Function Window(ByVal main As MainForm, ByVal mode As Integer, ByVal port As String, Optional ByVal pwd As String = "pass") As NtripDip
        Return Run(Function()
                       main.ToolStripButton6Click(main, EventArgs.Empty)
                       ' The button stores the window it opens in MainForm's private TcpCon field,
                       ' and the window is taken from there.
                       Dim w As NtripDip = CType(GetField(main, "TcpCon"), NtripDip)
                       ' Mode 0 gives the NTRIP client that most tests use; DipBytesReachToSend
                       ' passes 1 for a DIP connection.
                       CType(GetField(w, "comboBox1"), ComboBox).SelectedIndex = mode
                       CType(GetField(w, "textBox1"), Control).Text = "127.0.0.1"
                       CType(GetField(w, "textBox2"), Control).Text = port
                       CType(GetField(w, "textBox3"), Control).Text = "user"
                       CType(GetField(w, "textBox4"), Control).Text = pwd
                       Dim l As ListBox = CType(GetField(w, "listBox1"), ListBox)
                       ' Adding and selecting the entry gives the window a chosen mountpoint,
                       ' which the request later shows as "GET /MNT".
                       l.SelectedIndex = l.Items.Add(Mnt)
                       Return w
                   End Function)
    End Function

    ''' <summary>
    ''' label7 carries the connection status, such as "NTRIP accepted" or "Not connected". Tests
    ''' also pass it as the assertion message, so a timeout reports the last status.
    ''' </summary>
    Private Function Status(ByVal w As NtripDip) As String
        Return Run(Function() CType(GetField(w, "label7"), Label).Text)
    End Function

    ''' <summary>
    ''' Calls a private click handler by name, with the window as sender, as a real click would.
    ''' </summary>
    Private Sub Press(ByVal w As NtripDip, ByVal button As String)
        Run(Sub() CallPrivate(w, button, w, EventArgs.Empty))
    End Sub

    <Fact>
    Public Sub SourceTableFillsListAndReachesNewtable()
        OnCaster(22111, Sub(main, push)
                            Dim w As NtripDip = Window(main, 0, "22111")
                            Dim table As String = Nothing
                            Run(Sub()
                                    ' The list is emptied first, so the entry later found at index
                                    ' 0 can only have come from the fetched source table.
                                    CType(GetField(w, "listBox1"), ListBox).Items.Clear()
                                    AddHandler w.Newtable, Sub(t) table = t
                                End Sub)
                            ' Button1Click asks the caster for its source table, and Newtable is
                            ' raised with the text received.
                            Press(w, "Button1Click")
                            Assert.True(WaitFor(Function() table IsNot Nothing), Status(w))
                            Assert.Contains("ENDSOURCETABLE", table)
                            ' A NUL in the table would mean unused bytes of a receive buffer were
                            ' passed on with the text.
                            Assert.DoesNotContain(vbNullChar, table)
                            Assert.Equal(Mnt, Run(Function() CStr(CType(GetField(w, "listBox1"), ListBox).Items(0))))
                        End Sub)
    End Sub

    <Fact>
    Public Sub LoginBringsCorrectionsToReceiverAndGgaToCaster()
        Using rx As New Receiver()
            OnCaster(22121, Sub(main, push)
                                Dim w As NtripDip = Window(main, 0, "22121")
                                ' Button4Click is the Connect button; with user and pass, the
                                ' caster accepts the login.
                                Press(w, "Button4Click")
                                Assert.True(WaitFor(Function() Status(w) = "NTRIP accepted"), Status(w))
                                ' Five bytes starting with the RTCM 3 preamble 0xD3 go into
                                ' str2str's input. The caster relays them to the NtripDip client,
                                ' which passes them on to the receiver.
                                push.GetStream().Write({&HD3, 0, 2, &HAB, &HCD}, 0, 5)
                                Assert.True(rx.Hears("5 bytes: D3-00-02-AB-CD"), rx.Heard)
                                ' The receiver's GGA, handed in by MainForm, went on to the caster.
                                Dim buf(4095) As Byte
                                ' The timeout makes a missing GGA fail the test rather than block
                                ' the read forever.
                                push.GetStream().ReadTimeout = 5000
                                Dim n As Integer = push.GetStream().Read(buf, 0, buf.Length)
                                Assert.Contains("$GPGGA,101530.00", Text.Encoding.ASCII.GetString(buf, 0, n))
                                ' Disconnecting the receiver ends the stream.
                                Run(Sub() main.ToolStripButton2Click(main, EventArgs.Empty))
                                ' Status is read as soon as the disconnect click returns, so the
                                ' stream must end within that click.
                                Assert.Equal("Not connected", Status(w))
                            End Sub, rx)
        End Using
    End Sub

    <Fact>
    Public Sub BadLoginShowsUnauthorized()
        OnCaster(22131, Sub(main, push)
                            Dim w As NtripDip = Window(main, 0, "22131", "bad")
                            Press(w, "Button4Click")
                            Assert.True(WaitFor(Function() Status(w) = "NTRIP refused: UNAUTHORIZED"), Status(w))
                            Assert.Equal("Connect", Run(Function() CType(GetField(w, "button4"), Button).Text))
                        End Sub)
    End Sub

    ' Mode, fields, mountpoint and Auto-connect are written on close and read when the window
    ' opens again, where MainForm then connects by itself.
    <Fact>
    Public Sub SettingsKeptAndAutoConnectConnects()
        OnCaster(22151, Sub(main, push)
                            Dim w As NtripDip = Window(main, 0, "22151")
                            Run(Sub()
                                    CType(GetField(w, "checkBox1"), CheckBox).Checked = True
                                    w.Close()
                                    main.ToolStripButton6Click(main, EventArgs.Empty)
                                End Sub)
                            w = Run(Function() CType(GetField(main, "TcpCon"), NtripDip))
                            Assert.True(WaitFor(Function() Status(w) = "NTRIP accepted"), Status(w))
                            ' Other runs sharing the folder must not connect by themselves.
                            Run(Sub() w.Close())
                            ' NtripDip.ini sits next to the executable; deleting it removes the
                            ' saved Auto-connect.
                            File.Delete(Path.Combine(Application.StartupPath, "NtripDip.ini"))
                        End Sub)
    End Sub

    ' A caster that answers once the request's header block has ended, then goes away.
    <Fact>
    Public Sub LoginWithoutUserEndsItsHeadersAndACasterGoneEndsTheStream()
        Dim srv As New TcpListener(IPAddress.Loopback, 22161)
        srv.Start()
        Dim main As MainForm = StartMain()
        Try
            Dim w As NtripDip = Window(main, 0, "22161")
            ' Ntr is taken before connecting, so the same object can be watched after the caster
            ' goes away.
            Dim ntr As Ntrip = CType(GetField(w, "Ntr"), Ntrip)
            ' With the user field empty, the request is expected to carry no Authorization header.
            Run(Sub() CType(GetField(w, "textBox3"), Control).Text = "")
            Press(w, "Button4Click")
            Using c As TcpClient = srv.AcceptTcpClient()
                c.ReceiveTimeout = 5000
                Dim asked As String = ""
                Dim buf(4095) As Byte
                Dim n As Integer
                ' One Read may deliver only part of the request. Reading therefore continues until
                ' the blank line that ends the headers, or until Read returns 0 because the client
                ' closed.
                Do
                    n = c.GetStream().Read(buf, 0, buf.Length)
                    asked &= Text.Encoding.ASCII.GetString(buf, 0, n)
                Loop Until n = 0 Or asked.Contains(vbCrLf & vbCrLf)
                Assert.StartsWith("GET /MNT HTTP/1.1", asked)
                Assert.DoesNotContain("Authorization", asked)
                ' The reply is sent only after the full header block has arrived; 12 is the byte
                ' length of "ICY 200 OK" plus CRLF.
                c.GetStream().Write(Text.Encoding.ASCII.GetBytes("ICY 200 OK" & vbCrLf), 0, 12)
                Assert.True(WaitFor(Function() Status(w) = "NTRIP accepted"), Status(w))
                Assert.True(WaitFor(Function() ntr.IsRunning))
            End Using
            ' Leaving the Using closes the caster's socket, and the stream must then stop running.
            Assert.True(WaitFor(Function() Not ntr.IsRunning))
        Finally
            CloseMain(main)
            srv.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub DipBytesReachToSend()
        Dim srv As New TcpListener(IPAddress.Loopback, 22141)
        srv.Start()
        Dim main As MainForm = StartMain()
        Try
            Dim w As NtripDip = Window(main, 1, "22141")
            Dim got As New List(Of Byte)
            Run(Sub() AddHandler w.ToSend, Sub(b) got.AddRange(b))
            Press(w, "Button4Click")
            ' Pending is checked right after the click, so the TCP connection must already be
            ' queued when Button4Click returns.
            Assert.True(srv.Pending(), Status(w))
            srv.AcceptTcpClient().GetStream().Write({1, 2, 3, 4}, 0, 4)
            Assert.True(WaitFor(Function() got.Count >= 4))
            ' The four bytes the server wrote must come out through ToSend unchanged and in order.
            Assert.Equal(New Byte() {1, 2, 3, 4}, Run(Function() got.ToArray()))
        Finally
            CloseMain(main)
            srv.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub NonNumericPortSaysInvalidPort()
        Dim main As MainForm = StartMain()
        Try
            ' "21O1" has a letter O where a digit would be, so the port cannot be parsed.
            Dim w As NtripDip = Window(main, 0, "21O1")
            ' Only message boxes shown after this count are searched, so earlier boxes cannot
            ' satisfy the check.
            Dim since As Integer = BoxCount()
            Press(w, "Button1Click")
            Assert.True(BoxSeen("Invalid port", since))
        Finally
            CloseMain(main)
        End Try
    End Sub

End Class
