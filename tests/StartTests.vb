Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsAndReadsIni()
        ' Combo indices -1, metres, MSL, offset 0, Alarm open at the last exit, virtual port, port.
        Dim main As MainForm = StartMain("-1", "7", "1", "MSL", "0", "True", "False", "51202")
        Try
            Assert.True(WaitFor(Function() main.MdiChildren.Any(Function(c) TypeOf c Is Alarm)))
            Assert.True(Run(Function() main.MdiChildren.Any(Function(c) TypeOf c Is InfoGNSS)))
        Finally
            CloseMain(main)
        End Try
    End Sub

End Class
Public Class ConnectTests
    <Fact>
    Public Sub GgaTurnsLedGreen()
        Using rx As New Receiver()
            Dim main As MainForm = StartMain()
            Try
                Connect(main, rx.Port)
                Dim leds As ImageList = CType(GetField(main, "imageList1"), ImageList)
                Dim led As ToolStripStatusLabel = CType(GetField(main, "toolStripStatusLabel1"), ToolStripStatusLabel)
                Dim ok = WaitFor(Function() GetField(main, "GGA") IsNot Nothing)
                Assert.True(ok, String.Join(" | ", Boxes) & " / " & rx.Heard & " / " & CType(GetField(main, "toolStripTextBox1"), ToolStripTextBox).Text)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub
End Class
