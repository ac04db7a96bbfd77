' TEMPORARY build skeleton: each class here is replaced by its own file.
Public Class InfoGNSS
    Inherits Form
    Public Href As String
    Public Hunit As Double
    Public Aoffset As Double
    Public Nmea As String
End Class
Public Class Terminal
    Inherits Form
    Public Event Ssend(ByVal txt As String)
    Public Nmea As String
End Class
Public Class NtripDip
    Inherits Form
    Public NtripGGA As String
    Public Autoconn As Boolean
    Public Event ToSend(ByVal b As Byte())
    Public Event Newtable(ByVal table As String)
    Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Sub CloseNtrip()
    End Sub
End Class
Public Class About
    Inherits Form
    Public MapVersion As String
End Class
Public Class Alarm
    Inherits Form
    Public Gga As String
    Public Gst As String
End Class
Public Class Parameters
    Inherits Form
    Public Href As String
    Public Hunits As Double
    Public Aoffset As Double
    Public IsTCP As Boolean
    Public ClosedOnCancel As Boolean
End Class
Public Class SerialFrm
    Inherits Form
    Public UsedCom As String
End Class
Public Class Message
    Inherits Form
    Public Msg As String
End Class
Public Class TcpServ
    Public PortToList As Integer
    Public IsListen As Boolean
    Public Function StartListen() As Boolean
        Return False
    End Function
    Public Sub SendData(ByVal s As String)
    End Sub
    Public Sub StopServer()
    End Sub
End Class
Namespace Log
    Public Class Logger
        Inherits UserControl
        Public Href As String
        Public Hunit As Double
        Public Aoffset As Double
        Public GGA As String
        Public Vtg As String
        Public GST As String
        Public SoftName As String
        Public Event NewDtaList(ByVal DtaList() As String)
        Public Event ToSend(ByVal Txt As String)
        Public Sub LoadPt()
        End Sub
    End Class
End Namespace
