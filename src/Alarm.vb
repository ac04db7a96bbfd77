' Build skeleton, to be replaced by the real class.
Public Class Alarm
    Inherits Form
    Public Gga As String
    Public Gst As String

    ' Horizontal accuracy in metres from a GST: the square root of the sum of the squares of the
    ' latitude (field 6) and longitude (field 7) standard deviations.
    Public Shared Function HorizontalAccuracy(ByVal Gst As String) As Double
        Dim f() As String = Gst.Split("*"c)(0).Split(","c)
        Dim lat As Double = Double.Parse(f(6), Globalization.CultureInfo.InvariantCulture)
        Dim lon As Double = Double.Parse(f(7), Globalization.CultureInfo.InvariantCulture)
        Return Math.Sqrt(lat * lat + lon * lon)
    End Function
End Class
