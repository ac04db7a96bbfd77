Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

' Info GNSS, Parameters and the TCP server, driven through MainForm from a pty-backed receiver.
Module InfoParamTcp
    Public Const Gga As String = "$GPGGA,101530.00,4807.0381,N,00131.0004,E,4,12,0.8,52.345,M,47.123,M,1.0,0012*78"

    ' Every text in the Info window, "|"-separated.
    Public Function Shown(ByVal main As MainForm) As String
        ' The bars at both ends mean every text, the first and last included, sits between two
        ' bars, so a check such as "|12|" matches only a whole text and never part of a longer one
        ' like "|121|".
        Return Run(Function() "|" & String.Join("|", Texts(CType(GetField(main, "GpStat"), Form))) & "|")
    End Function

    Private Function Texts(ByVal c As Control) As IEnumerable(Of String)
        ' Walks the whole control tree depth first, putting each child's own text before its
        ' descendants' texts; the window's own caption is not part of the result.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) Texts(x).Prepend(x.Text))
    End Function

    ' The next count lines a TCP client reads (10 s at most for each).
    Public Function Lines(ByVal c As TcpClient, ByVal count As Integer) As String
        ' A read that waits longer than this throws instead of blocking the test forever.
        c.ReceiveTimeout = 10000
        ' A new reader is made on each call, so lines it buffered but did not return are not seen
        ' by a later call on the same client.
        Dim r As New StreamReader(c.GetStream())
        Dim s As String = ""
        For i As Integer = 1 To count
            ' At end of stream ReadLine gives Nothing, which the concatenation turns into an empty
            ' line, so a closed connection yields blank lines rather than an exception.
            s &= r.ReadLine() & vbLf
        Next
        Return s
    End Function

    ' Presses the Parameters button; the window it opens.
    Public Function OpenParameters(ByVal main As MainForm) As Parameters
        Return Run(Function()
                       main.ToolStripButton10Click(main, EventArgs.Empty)
                       ' The field is read after the click handler has run, so it holds the window
                       ' that handler opened.
                       Return CType(GetField(main, "Param"), Parameters)
                   End Function)
    End Function

    ' Ticks the radio buttons named and types the offset (on the UI thread).
    Public Sub Choose(ByVal p As Parameters, ByVal offset As String, ByVal ParamArray radios() As String)
        For Each r As String In radios
            ' Checking one radio button unchecks the others in its group, so only the named ones
            ' decide the choice; this must run on the UI thread, which is why callers wrap it in
            ' Run.
            CType(GetField(p, r), RadioButton).Checked = True
        Next
        CType(GetField(p, "textBox1"), TextBox).Text = offset
    End Sub

    Public Function Status(ByVal main As MainForm) As String
        Return Run(Function() CType(GetField(main, "toolStripStatusLabel3"), ToolStripStatusLabel).Text)
    End Function

    Public Sub PressButton(ByVal f As Form, ByVal button As String)
        Run(Sub() CType(GetField(f, button), Button).PerformClick())
    End Sub
End Module

Public Class InfoGNSSTests
    <Fact>
    Public Sub ShowsSentencesAndHeightByHandAndIgnoresCutGga()
        ' TCP mode (no virtual port boxes), feet, ellipsoid, antenna offset 1.5 m.
        Using rx As New Receiver(Gga, "$GPGGA,101531.00,4807.0381,S,00131.0004,W,1,09,0.9", "$GPVTG,054.7,T,,M,0.27,N,0.50,K,D*0E", "$GPGST,101530.00,0.6,0.012,0.009,35.2,0.011,0.010,0.021*6B")
            ' The eight lines follow the order StartMain documents; here the offset is 1.5 and the
            ' port given is the one the TCP server listens on.
            Dim main As MainForm = StartMain("-1", "7", "3.2808399", "Ellipsoid", "1.5", "False", "True", "23210")
            Try
                Connect(main, rx.Port)
                ' GGA and GST are separate sentences, so both values must appear before the screen
                ' is known to have handled a full cycle; "RTK fixed" comes from fix quality 4 in
                ' the GGA.
                Assert.True(WaitFor(Function() Shown(main).Contains("RTK fixed") And Shown(main).Contains("0.021 m")))
                ' One more send, so the cut GGA has come after a full one.
                Thread.Sleep(1500)
                ' The cut GGA says S and W with fix quality 1, so the N, E and RTK values still
                ' being shown proves it was dropped rather than half parsed.
                Dim s As String = Shown(main)
                ' (52.345 + 47.123 - 1.5) m x 3.2808399 = 321.417 ft
                For Each v As String In {"|10:15:30.00|", "|48.117302° N|", "|1.516673° E|", "|321.417 ft|", "|RTK fixed|", "|12|", "|0.8|", "|1.0|", "|0012|", "|0.50 km/h|", "|54.7°|", "|0.011 m|", "|0.010 m|", "|0.021 m|"}
                    ' Worked example: 4807.0381 is 48° plus 7.0381/60, which gives 48.117302°; the
                    ' speed shown is the VTG's km/h field, 0.50, not its knots.
                    Assert.Contains(v, s)
                Next
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub
End Class

Public Class ParametersTests
    <Fact>
    Public Sub OkSwitchesToTcpServerAndNewHeight()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain("-1", "7", "1", "MSL", "0", "False", "False", "23230")
            Try
                Connect(main, rx.Port)
                ' With MSL, factor 1 and offset 0, the height is the GGA altitude unchanged.
                Assert.True(WaitFor(Function() Shown(main).Contains("|52.345 m|")))
                Dim p As Parameters = OpenParameters(main)
                Run(Sub() Choose(p, "1.5", "radioButton2", "radioButton4", "radioButton6"))
                PressButton(p, "button1")
                ' Checked without waiting, so pressing OK must recompute the shown height from the
                ' last fix at once.
                Assert.Contains("|321.417 ft|", Shown(main))
                Assert.Equal("TcpServer on 127.0.0.1 Port : 23230", Status(main))
                Using c As New TcpClient("127.0.0.1", 23230)
                    ' Three lines read are enough to contain one GGA sent on to a TCP client.
                    Assert.Contains(Gga, Lines(c, 3))
                End Using
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BadOffsetRefusedAndCancelOrCloseBoxKeepValues()
        ' No receiver is needed, because Parameters opens and validates without a connected port.
        Dim main As MainForm = StartMain("-1", "7", "1", "MSL", "0", "False", "False", "23240")
        Try
            Dim p As Parameters = OpenParameters(main)
            ' Only boxes shown after this count are looked at, so boxes left over from earlier
            ' tests cannot satisfy the check.
            Dim n As Integer = BoxCount()
            Run(Sub() Choose(p, "abc", "radioButton2", "radioButton4", "radioButton6"))
            PressButton(p, "button1")
            Assert.True(BoxSeen("Invalid antenna offset", n))
            ' A refused offset leaves the window open.
            Assert.True(Run(Function() p.Visible))
            PressButton(p, "button2")
            p = OpenParameters(main)
            Run(Sub() Choose(p, "2", "radioButton2", "radioButton4", "radioButton6"))
            ' Closing the window by its frame rather than by a button must count as a cancel.
            Run(Sub() p.Close())
            Assert.True(p.ClosedOnCancel)
            ' The main window keeps the values it started with: MSL, factor 1, offset 0, no TCP.
            Assert.Equal({"MSL", "1", "0", "False"}, Run(Function() {"Href", "Hunits", "Aoffset", "IsTcp"}.Select(Function(f) CStr(GetField(main, f))).ToArray()))
            Assert.Null(GetField(main, "TcpServ"))
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class

Public Class TcpServTests
    <Fact>
    Public Sub RelaysToClientsDropsGoneOneStopsOnDisconnect()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain("-1", "7", "1", "MSL", "0", "False", "True", "23220")
            Try
                Connect(main, rx.Port)
                Assert.Equal("TcpServer on 127.0.0.1 Port : 23220", Status(main))
                ' The first client leaves; its failed writes must not starve the second.
                Dim gone As New TcpClient("127.0.0.1", 23220)
                ' Gives the server time to accept the first client before the second one connects.
                Thread.Sleep(300)
                Using c As New TcpClient("127.0.0.1", 23220)
                    gone.Close()
                    ' Splitting on the sentence yields one more piece than there are occurrences,
                    ' hence the -1; nine lines must carry the GGA three times even though one
                    ' client has gone.
                    Assert.Equal(3, Lines(c, 9).Split({Gga}, StringSplitOptions.None).Length - 1)
                    ' A second server on the busy port.
                    Dim other As New TcpServ
                    other.PortToListen = 23220
                    ' StartListen reports False, rather than throwing, when the port is already
                    ' held.
                    Assert.False(other.StartListen())
                    ' Disconnect closes the listener and the clients.
                    Run(Sub() main.ToolStripButton2Click(main, EventArgs.Empty))
                    ' Once disconnected, nothing listens on the port any more.
                    Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", 23220))
                    c.ReceiveTimeout = 5000
                    ' ReadToEnd returns only when the server closes this connection; if the
                    ' connection stayed open, the 5 s timeout would throw instead.
                    Assert.NotNull(New StreamReader(c.GetStream()).ReadToEnd())
                End Using
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub
End Class
