Imports System.IO.Ports

Public Class SerialFrm
    Dim _UsedCom As String

    Public Sub New()
        InitializeComponent()
        comboBox1.Items.AddRange(SerialPort.GetPortNames())
    End Sub

    ' The receiver's port, set by MainForm while it is open: spying on it is refused.
    Public WriteOnly Property UsedCom As String
        Set(ByVal value As String)
            _UsedCom = value
        End Set
    End Property

    Private Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Port names are not case-sensitive on Windows (com3 is COM3).
        If String.Equals(comboBox1.Text, _UsedCom, StringComparison.OrdinalIgnoreCase) Then
            MsgBox(comboBox1.Text & " is used by the receiver.", MsgBoxStyle.Exclamation, "Briraria GNSS Tools")
            Exit Sub
        End If
        ' A bad name or speed throws here as well as a busy or missing port.
        Try
            serialPort1.PortName = comboBox1.Text
            serialPort1.BaudRate = CInt(comboBox2.Text)
            serialPort1.Open()
        Catch
            MsgBox("Can't open " & comboBox1.Text & " at " & comboBox2.Text, MsgBoxStyle.Critical, "Briraria GNSS Tools")
            Exit Sub
        End Try
        textBox1.Clear()
        SetOpen(True)
    End Sub

    Private Sub Button2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetOpen(False)
        serialPort1.Close()
    End Sub

    Private Sub SerialFrmFormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Button2Click(sender, e)
    End Sub

    ' The timer reads the port only while it is open, and the boxes are locked meanwhile.
    Private Sub SetOpen(ByVal Opened As Boolean)
        timer1.Enabled = Opened
        button1.Enabled = Not Opened
        button2.Enabled = Opened
        comboBox1.Enabled = Not Opened
        comboBox2.Enabled = Not Opened
    End Sub

    ' Mono never raises DataReceived, so what arrives is polled.
    Private Sub Timer1Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If serialPort1.BytesToRead > 0 Then textBox1.AppendText(serialPort1.ReadExisting())
        Catch
            ' The port went away (device unplugged): stop reading.
            Button2Click(sender, e)
        End Try
    End Sub
End Class
