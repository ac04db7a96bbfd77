' Build skeleton, to be replaced by the real class.
Public Class SerialFrm
    Inherits Form
    Public UsedCom As String
End Class
