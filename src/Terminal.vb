' Build skeleton, to be replaced by the real class.
Public Class Terminal
    Inherits Form
    Public Event Ssend(ByVal txt As String)
    Public Nmea As String
End Class
