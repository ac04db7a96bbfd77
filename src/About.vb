' Build skeleton, to be replaced by the real class.
Public Class About
    Inherits Form
    Public MapVersion As String
End Class
