' Stand-in for the GNSS receiver, a device that cannot be had here. It writes the NMEA lines of
' the file named on its command line to standard output, CRLF-ended, the whole file once a second,
' looping. socat joins its standard input and output to a pty that the program opens as its
' serial port. What the program writes back is printed to standard error: text as text, other
' bytes as a count and hex.
Imports System.IO
Imports System.Text
Imports System.Threading

Module Receiver

    Sub Main(ByVal args() As String)
        Dim lines() As String = File.ReadAllLines(args(0))
        Dim listen As New Thread(AddressOf Echo)
        listen.IsBackground = True
        listen.Start()
        Dim output As Stream = Console.OpenStandardOutput()
        Do
            For Each line As String In lines
                If line.Trim() <> "" Then
                    Dim bytes() As Byte = Encoding.ASCII.GetBytes(line.Trim() & vbCrLf)
                    output.Write(bytes, 0, bytes.Length)
                End If
            Next
            output.Flush()
            Thread.Sleep(1000)
        Loop
    End Sub

    Private Sub Echo()
        Dim input As Stream = Console.OpenStandardInput()
        Dim buffer(4095) As Byte
        Dim count As Integer = input.Read(buffer, 0, buffer.Length)
        While count > 0
            Dim isText As Boolean = True
            For i As Integer = 0 To count - 1
                If buffer(i) > 126 OrElse (buffer(i) < 32 AndAlso buffer(i) <> 10 AndAlso buffer(i) <> 13) Then isText = False
            Next
            If isText Then
                Console.Error.Write(Encoding.ASCII.GetString(buffer, 0, count))
            Else
                Console.Error.WriteLine(count & " bytes: " & BitConverter.ToString(buffer, 0, count))
            End If
            Console.Error.Flush()
            count = input.Read(buffer, 0, buffer.Length)
        End While
    End Sub

End Module
