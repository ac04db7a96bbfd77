Imports System.IO
Imports System.Net
Imports System.Threading

Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsAndReadsIni()
        ' The last line but one of the settings says the Alarm window was open at the last exit.
        Dim main As MainForm = StartMain("-1", "7", "1", "MSL", "0", "True", "False", "51202")
        Try
            ' Alarm is waited for because it is reopened from the settings after start; InfoGNSS
            ' is expected among the children as well.
            Assert.True(WaitFor(Function() main.MdiChildren.Any(Function(c) TypeOf c Is Alarm)))
            Assert.True(Run(Function() main.MdiChildren.Any(Function(c) TypeOf c Is InfoGNSS)))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenOnCloseAndReadBack()
        Dim main As MainForm = StartMain()
        Run(Sub()
                ' Index 5 of this combo is read back below as the text "9600", which shows the
                ' index is saved and restored.
                CType(GetField(main, "toolStripComboBox2"), ToolStripComboBox).SelectedIndex = 5
                ' ToolStripButton9 opens the Alarm window, and its open state is written on close.
                main.ToolStripButton9Click(main, EventArgs.Empty)
            End Sub)
        CloseMain(main)
        Dim ini() As String = File.ReadAllLines(IniPath)
        ' The saved file holds the combo index on its second line and the Alarm's open flag on its
        ' sixth (indices 1 and 5).
        Assert.Equal({"5", "True"}, {ini(1), ini(5)})
        ' The new MainForm is built and shown directly rather than through StartMain, so what it
        ' loads is the file the close just wrote.
        main = Run(Function()
                       Dim f As New MainForm
                       f.Show()
                       Return f
                   End Function)
        Try
            Assert.Equal("9600", Run(Function() CType(GetField(main, "toolStripComboBox2"), ToolStripComboBox).Text))
            ' The Alarm window comes back because the flag read from the file is True.
            Assert.True(Run(Function() main.MdiChildren.Any(Function(c) TypeOf c Is Alarm)))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ExitIsRefusedWhileTheCorrectionWindowIsOpen()
        Dim main As MainForm = StartMain()
        Try
            Dim since As Integer = BoxCount()
            Run(Sub()
                    ' ToolStripButton6 opens the DIP / NTRIP window, and while it is open MainForm
                    ' must refuse to close.
                    main.ToolStripButton6Click(main, EventArgs.Empty)
                    main.Close()
                End Sub)
            Assert.True(BoxSeen("Please close Differential windows before exit.", since))
            ' The refused close leaves the main window visible.
            Assert.True(Run(Function() main.Visible))
        Finally
            CloseMain(main)
        End Try
        ' The test expects CloseMain to dispose the window even though the correction window is
        ' still open.
        Assert.True(Run(Function() main.IsDisposed))
    End Sub

    <Fact>
    Public Sub UpdateCheckPromptsForANewerVersion()
        ' The update server is reached through a loopback proxy that answers for it.
        Dim proxy As New Sockets.TcpListener(IPAddress.Loopback, 23481)
        proxy.Start()
        Dim asked As String = Nothing
        ' The thread serves a single connection and reads only its request line. It then replies
        ' with HTTP/1.0 200, a blank line, and a body whose Version=99.0.0 the test expects to
        ' count as newer.
        Dim answer As New Thread(Sub()
                                     Using c As Sockets.TcpClient = proxy.AcceptTcpClient()
                                         Dim s As New IO.StreamReader(c.GetStream())
                                         asked = s.ReadLine()
                                         Dim body() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & "Status=OK" & vbLf & "Version=99.0.0" & vbLf)
                                         c.GetStream().Write(body, 0, body.Length)
                                     End Using
                                 End Sub)
        ' As a background thread, it does not keep the test process alive if no request ever
        ' arrives.
        answer.IsBackground = True
        answer.Start()
        ' DefaultWebProxy is set before StartMain, so the update check made at start goes through
        ' the loopback listener.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:23481/")
        Dim since As Integer = BoxCount()
        Dim main As MainForm = StartMain()
        Try
            Assert.True(BoxSeen("New version available !", since))
            ' Through a proxy, the request line carries the absolute URL; the space after it shows
            ' that no query string was added.
            Assert.StartsWith("GET http://updates.example/ToolsVersion.php ", asked)
        Finally
            ' The default proxy is cleared so later tests don't send web requests to the stopped
            ' listener.
            WebRequest.DefaultWebProxy = Nothing
            proxy.Stop()
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub HiddenInternetButtonOpensItsWindow()
        Dim main As MainForm = StartMain()
        Try
            ' The click handler is called directly and must open an IAccess child.
            Run(Sub() main.ToolStripButton11Click(main, EventArgs.Empty))
            Assert.True(Run(Function() main.MdiChildren.Any(Function(c) TypeOf c Is IAccess)))
        Finally
            CloseMain(main)
        End Try
    End Sub

End Class

Public Class ConnectTests

    <Fact>
    Public Sub GgaTurnsTheLedGreenAndDisconnectClosesThePort()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Dim led As ToolStripStatusLabel = CType(GetField(main, "toolStripStatusLabel1"), ToolStripStatusLabel)
                ' The status LED's pixel at (8, 8) must turn lime once the receiver's GGA arrives.
                Assert.True(WaitFor(Function() led.Image IsNot Nothing AndAlso CType(led.Image, Bitmap).GetPixel(8, 8).ToArgb() = Color.Lime.ToArgb()))
                Run(Sub() main.ToolStripButton2Click(main, EventArgs.Empty))
                ' Disconnecting both resets the status text and closes the serial port.
                Assert.Equal("Not Connected", Run(Function() CType(GetField(main, "toolStripTextBox1"), ToolStripTextBox).Text))
                Assert.False(Run(Function() CType(GetField(main, "serialPort1"), IO.Ports.SerialPort).IsOpen))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GgaOfAnotherTalkerIsTakenAsTheGga()
        ' A GGA from the GN talker rather than GP; MainForm must still store it in GGA unchanged.
        Const GnGga As String = "$GNGGA,101530.00,4807.0381,N,00131.0004,E,4,12,0.8,52.345,M,47.123,M,1.0,0012*66"
        Using rx As New Receiver(GnGga)
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Assert.True(WaitFor(Function() CStr(GetField(main, "GGA")) = GnGga))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LostLinkAsksToReconnectAndCancelClosesThePort()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Dim port As IO.Ports.SerialPort = CType(GetField(main, "serialPort1"), IO.Ports.SerialPort)
                ' A first GGA confirms the link is live before it is cut.
                Assert.True(WaitFor(Function() GetField(main, "GGA") IsNot Nothing))
                Dim since As Integer = BoxCount()
                ' The receiver goes away: the carrier drops. The watcher answers Cancel.
                rx.Dispose()
                Assert.True(BoxSeen("BlueTooth connection lost !", since))
                ' WaitFor allows the port to close some time after the box has been answered.
                Assert.True(WaitFor(Function() Not port.IsOpen))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VirtualPortEndsInTheDriversRefusal()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain()
            Try
                Dim since As Integer = BoxCount()
                Connect(main, rx.Port)
                Assert.True(BoxSeen("Unable to open Virtual port !", since))
                ' serialPort2, the virtual port, must stay closed after the refusal.
                Assert.False(Run(Function() CType(GetField(main, "serialPort2"), IO.Ports.SerialPort).IsOpen))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

End Class
