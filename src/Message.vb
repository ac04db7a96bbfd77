' Build skeleton, to be replaced by the real class.
Public Class Message
    Inherits Form
    Public Msg As String
End Class
