' Build skeleton, to be replaced by the real class.
Public Class Parameters
    Inherits Form
    Public Href As String
    Public Hunits As Double
    Public Aoffset As Double
    Public IsTCP As Boolean
    Public ClosedOnCancel As Boolean
End Class
