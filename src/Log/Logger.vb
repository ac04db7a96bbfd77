' Build skeleton, to be replaced by the real class.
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
