' Build skeleton, to be replaced by the real class.
Public Class InfoGNSS
    Inherits Form
    Public Href As String
    Public Hunit As Double
    Public Aoffset As Double
    Public Nmea As String

    ' Decimal degrees from an NMEA ddmm.mmmm value and its hemisphere letter (S and W negative).
    Public Shared Function Degrees(ByVal Value As String, ByVal Hemisphere As String) As Double
        Dim v As Double = Double.Parse(Value, Globalization.CultureInfo.InvariantCulture)
        Dim d As Double = Math.Truncate(v / 100) + (v - Math.Truncate(v / 100) * 100) / 60
        If Hemisphere = "S" Or Hemisphere = "W" Then d = -d
        Return d
    End Function

    ' Height from the fields of a GGA: altitude (9), plus the geoid separation (11) when Href is
    ' "Ellipsoid", less the antenna offset Aoffset (metres), times Hunit (1 for metres).
    Public Shared Function GgaHeight(ByVal Fields() As String, ByVal Href As String, ByVal Hunit As Double, ByVal Aoffset As Double) As Double
        Dim h As Double = Double.Parse(Fields(9), Globalization.CultureInfo.InvariantCulture)
        If Href = "Ellipsoid" Then h += Double.Parse(Fields(11), Globalization.CultureInfo.InvariantCulture)
        Return (h - Aoffset) * Hunit
    End Function
End Class
