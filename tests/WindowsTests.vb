Imports System.IO.Ports

' Terminal, About, Spy Com and Alarm windows, opened by their MainForm buttons.
Public Class WindowsTests

    ''' <summary>
    ''' Opens a child through MainForm's private button handler and returns the last child of type T
    ''' in MdiChildren.
    ''' </summary>
    Private Shared Function Child(Of T As Form)(ByVal main As MainForm, ByVal button As String) As T
        Return Run(Function()
                       CallPrivate(main, button, main, EventArgs.Empty)
                       Return main.MdiChildren.OfType(Of T)().Last()
                   End Function)
    End Function

    Private Shared Function Txt(ByVal f As Form, ByVal name As String) As String
        Return Run(Function() CType(GetField(f, name), Control).Text)
    End Function

    ' An NMEA sentence with its checksum.
    Private Shared Function Nmea(ByVal body As String) As String
        ' The checksum is the XOR of every character between "$" and "*", written as two uppercase
        ' hex digits. For example, the body "AB" gives &H41 Xor &H42 = &H03, so the result is
        ' "$AB*03".
        Dim x As Integer = 0
        For Each c As Char In body
            x = x Xor AscW(c)
        Next
        Return "$" & body & "*" & x.ToString("X2")
    End Function

    <Fact>
    Public Sub TerminalShowsSentencesAndSendsCommands()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Dim term As Terminal = Child(Of Terminal)(main, "ToolStripButton5Click")
                ' The Terminal shows what the receiver sends, here its GST sentence.
                Assert.True(WaitFor(Function() Txt(term, "textBox1").Contains("$GPGST,101530.00,0.6")))
                Dim sent As New List(Of String)
                AddHandler term.Ssend, Sub(s) sent.Add(s)
                ' An empty command sends nothing, so only the second press appears in sent, with
                ' CRLF appended.
                Press(term, "textBox2", "", "Button1Click")
                Press(term, "textBox2", "LOG GPGGA", "Button1Click")
                Assert.Equal({"LOG GPGGA" & vbCrLf}, sent)
                ' The command also reaches the receiver over the serial port.
                Assert.True(rx.Hears("LOG GPGGA"))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TerminalDropsOldestLinesPastItsBound()
        ' Each line is three digits, 95 x's and CRLF, which makes 100 characters, so 400 lines
        ' make 40000.
        Dim block As String = New String("x"c, 95) & vbCrLf
        Dim text As String = Run(Function()
                                     Dim term As New Terminal
                                     For i As Integer = 1 To 400
                                         ' Each assignment to Nmea adds the line to textBox1 of
                                         ' this standalone Terminal.
                                         term.Nmea = i.ToString("000") & block
                                     Next
                                     Return Txt(term, "textBox1")
                                 End Function)
        ' The text must have been cut below 32000 characters while keeping at least 10000.
        Assert.InRange(text.Length, 10000, 32000)
        Assert.EndsWith("400" & block, text)
        ' Trimming keeps whole lines: the text must start with a three-digit number followed by x,
        ' not partway through a line.
        Assert.Matches("^\d{3}x", text)
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionsAndCloses()
        Dim main As MainForm = StartMain()
        Try
            Dim abt As About = Child(Of About)(main, "ToolStripButton8Click")
            ' Control texts are joined with "|", so the name check below must match one control's
            ' whole text.
            Dim shown As String = Run(Function() String.Join("|", abt.Controls.Cast(Of Control).Select(Function(c) c.Text)))
            Assert.Contains("|Briraria GNSS Tools|", "|" & shown & "|")
            Assert.Contains(Application.ProductVersion, shown)
            Assert.Contains("4.9.3.4", shown)
            Run(Sub() CallPrivate(abt, "Button1Click", abt, EventArgs.Empty))
            ' The About close button must also clear MainForm's Abt field.
            Assert.Null(Run(Function() GetField(main, "Abt")))
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub SpyComShowsWhatArrivesButNotOnTheReceiverPort()
        ' rx is the port MainForm connects to; spied is a second port whose line Spy Com should
        ' show.
        Using rx As New Receiver(), spied As New Receiver("$GPTXT,spied line")
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Dim spy As SerialFrm = Child(Of SerialFrm)(main, "ToolStripButton1Click")
                Dim n As Integer = BoxCount()
                ' Spy Com must refuse the port MainForm is using for the receiver.
                Press(spy, "comboBox1", rx.Port, "Button1Click")
                Assert.True(BoxSeen(rx.Port & " is used by the receiver", n))
                ' A port name with ".none" appended does not exist, so opening it fails.
                Press(spy, "comboBox1", rx.Port & ".none", "Button1Click")
                Assert.True(BoxSeen("Can't open " & rx.Port & ".none", n))
                Press(spy, "comboBox1", spied.Port, "Button1Click")
                Assert.True(WaitFor(Function() Txt(spy, "textBox1").Contains("$GPTXT,spied line" & vbCrLf)))
                Dim port As SerialPort = CType(GetField(spy, "serialPort1"), SerialPort)
                ' Closing the form must also close its serial port.
                Run(Sub() spy.Close())
                Assert.False(port.IsOpen)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    ' RTK fixed required, 0.05 m at most; GST standard deviations of latitude and longitude.
    <Theory>
    <InlineData("4", "0.011,0.010", "OK")>
    <InlineData("4", "", "OK")>
    <InlineData("5", "0.011,0.010", "ALARM Fix too low (RTK float)")>
    <InlineData("0", "0.011,0.010", "ALARM No fix")>
    <InlineData("4", "0.040,0.035", "ALARM Accuracy too large (0.053 m)")>
    Public Sub AlarmJudgesEachGga(ByVal quality As String, ByVal deviations As String, ByVal shown As String)
        ' Builds a GGA with the given fix quality (4 RTK fixed, 5 RTK float, 0 no fix). A GST is
        ' added only when deviations are given, and they fill its latitude and longitude fields.
        Dim lines As New List(Of String) From {Nmea("GPGGA,101530.00,4807.0381,N,00131.0004,E," & quality & ",12,0.8,52.345,M,47.123,M,1.0,0012")}
        If deviations <> "" Then lines.Add(Nmea("GPGST,101530.00,0.6,0.012,0.009,35.2," & deviations & ",0.021"))
        Using rx As New Receiver(lines.ToArray())
            Dim main As MainForm = StartMain()
            Try
                Dim alarm As Alarm = Child(Of Alarm)(main, "ToolStripButton9Click")
                Run(Sub() CType(GetField(alarm, "comboBox1"), ComboBox).SelectedIndex = 3)
                ' CStr writes 0.05 with the current culture's decimal separator, as a user would
                ' type it.
                Press(alarm, "textBox1", CStr(0.05), "TextBox1Leave")
                Connect(main, rx.Port)
                ' For 0.040 and 0.035, √(0.040² + 0.035²) = √0.002825 ≈ 0.053 m, which is above
                ' 0.05. For 0.011 and 0.010 the same sum gives about 0.015 m, and with no GST the
                ' GGA alone is judged OK.
                Assert.True(WaitFor(Function() (Txt(alarm, "label3") & " " & Txt(alarm, "label4")).Trim() = shown))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AlarmRefusesNonNumericAccuracy()
        Dim main As MainForm = StartMain()
        Try
            Dim alarm As Alarm = Child(Of Alarm)(main, "ToolStripButton9Click")
            Dim n As Integer = BoxCount()
            ' A valid value is set first, so the test can check that the refused input leaves it
            ' in place.
            Press(alarm, "textBox1", CStr(0.2), "TextBox1Leave")
            Press(alarm, "textBox1", "abc", "TextBox1Leave")
            Assert.True(BoxSeen("The accuracy must be a number of metres.", n))
            ' The bad text must be replaced by the last accepted value, and MaxAccuracy must keep
            ' 0.2.
            Assert.Equal(CStr(0.2), Txt(alarm, "textBox1"))
            Assert.Equal(0.2, Run(Function() GetField(alarm, "MaxAccuracy")))
        Finally
            CloseMain(main)
        End Try
    End Sub

End Class
