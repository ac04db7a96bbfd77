' Build skeleton, to be replaced by the real class.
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
