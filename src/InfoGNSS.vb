Imports System.Globalization

''' <summary>
''' Info GNSS window: MainForm hands it every sentence through Nmea. GGA gives the position block,
''' VTG the speed and course, GST the standard deviations; anything else is ignored.
''' </summary>
Public Class InfoGNSS
    Dim _Href As String = "MSL"
    Dim _Hunit As Double = 1
    Dim _Aoffset As Double = 0
    ' The last GGA shown, shown again when the height settings change.
    Dim LastGga As String = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property Href As String
        Set(ByVal value As String)
            _Href = value
            If LastGga IsNot Nothing Then Nmea = LastGga
        End Set
    End Property

    Public WriteOnly Property Hunit As Double
        Set(ByVal value As Double)
            _Hunit = value
            If LastGga IsNot Nothing Then Nmea = LastGga
        End Set
    End Property

    Public WriteOnly Property Aoffset As Double
        Set(ByVal value As Double)
            _Aoffset = value
            If LastGga IsNot Nothing Then Nmea = LastGga
        End Set
    End Property

    ''' <summary>
    ''' One sentence, with or without its "*hh" checksum. Every value is read before any is shown,
    ''' so a sentence cut short or with an empty field throws while being read and leaves the
    ''' display as it was.
    ''' </summary>
    Public WriteOnly Property Nmea As String
        Set(ByVal value As String)
            Try
                Dim f() As String = value.Split("*"c)(0).Split(","c)
                ' Any talker: $GPGGA, $GNGGA...
                Select Case Mid(f(0), 4)
                    Case "GGA"
                        ShowGga(f)
                        LastGga = value
                    Case "VTG"
                        Dim Speed As Double = Double.Parse(f(7), CultureInfo.InvariantCulture)
                        Dim Course As Double = Double.Parse(f(1), CultureInfo.InvariantCulture)
                        label20.Text = Speed.ToString("0.00") & " km/h"
                        label22.Text = Course.ToString("0.0") & "°"
                    Case "GST"
                        Dim SdLat As Double = Double.Parse(f(6), CultureInfo.InvariantCulture)
                        Dim SdLon As Double = Double.Parse(f(7), CultureInfo.InvariantCulture)
                        Dim SdHgt As Double = Double.Parse(f(8), CultureInfo.InvariantCulture)
                        label24.Text = SdLat.ToString("0.000") & " m"
                        label26.Text = SdLon.ToString("0.000") & " m"
                        label28.Text = SdHgt.ToString("0.000") & " m"
                End Select
            Catch
            End Try
        End Set
    End Property

    Private Sub ShowGga(ByVal f() As String)
        ' Age of corrections (13) and reference station (14) are empty without corrections: they
        ' are shown as they come, but the sentence must reach them.
        Dim Station As String = f(14)
        Dim Utc As String = f(1).Substring(0, 2) & ":" & f(1).Substring(2, 2) & ":" & f(1).Substring(4)
        Dim Lat As String = LatLon(f(2), f(3))
        Dim Lon As String = LatLon(f(4), f(5))
        Dim Height As Double = GgaHeight(f, _Href, _Hunit, _Aoffset)
        Dim Quality As Integer = Integer.Parse(f(6))
        Dim Sats As Integer = Integer.Parse(f(7))
        Dim Hdop As Double = Double.Parse(f(8), CultureInfo.InvariantCulture)
        Dim Fix As String = Quality.ToString
        Select Case Quality
            Case 0 : Fix = "No fix"
            Case 1 : Fix = "GPS"
            Case 2 : Fix = "DGPS"
            Case 4 : Fix = "RTK fixed"
            Case 5 : Fix = "RTK float"
        End Select
        label2.Text = Utc
        label4.Text = Lat
        label6.Text = Lon
        label8.Text = Height.ToString("0.000") & If(_Hunit = 1, " m", " ft")
        label10.Text = Fix
        label12.Text = Sats.ToString
        label14.Text = Hdop.ToString
        label16.Text = f(13)
        label18.Text = Station
    End Sub

    ' "48.117302° N" from ddmm.mmmm and its hemisphere letter, which must be there.
    Private Function LatLon(ByVal Value As String, ByVal Hemisphere As String) As String
        If Hemisphere = "" Then Throw New FormatException
        Return Math.Abs(Degrees(Value, Hemisphere)).ToString("0.000000") & "° " & Hemisphere
    End Function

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
