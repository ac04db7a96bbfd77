Public Class Terminal
    ' Most characters textBox1 keeps. Past it the oldest lines are dropped down to about half, so
    ' an open terminal does not grow without end.
    Const MaxText As Integer = 32000

    ' Raised with a command line, CRLF-ended; MainForm writes it to the receiver as is.
    Public Event Ssend(ByVal ToSend As String)

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The sentences received since the previous GGA, CRLF-ended, set once per GGA.
    Public WriteOnly Property Nmea As String
        Set(ByVal value As String)
            textBox1.AppendText(value)
            If textBox1.TextLength > MaxText Then
                Dim cut As Integer = textBox1.Text.IndexOf(vbLf, textBox1.TextLength - MaxText \ 2) + 1
                textBox1.Text = textBox1.Text.Substring(cut)
                textBox1.SelectionStart = textBox1.TextLength
                textBox1.ScrollToCaret()
            End If
        End Set
    End Property

    ' Send button, and Enter in the command box (AcceptButton).
    Private Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If textBox2.Text = "" Then Exit Sub
        RaiseEvent Ssend(textBox2.Text & vbCrLf)
        ' The command stays selected: typing replaces it, Enter sends it again.
        textBox2.SelectAll()
    End Sub
End Class
