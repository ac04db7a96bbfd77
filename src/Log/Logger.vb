Imports System.Globalization
Imports System.IO

Namespace Log

    ' Point logger of the Map window: shows the current fix, stores named points in a file and
    ' hands the stored points to the Map; also sends a typed command to the receiver.
    Public Class Logger

        Private _Href As String
        ' Metres until the Map hands the setting over.
        Private _Hunit As Double = 1
        Private _Aoffset As Double
        Private _SoftName As String
        Private HasFix As Boolean
        Private Lat, Lon, FixHeight As Double
        ' Empty until a GST arrives.
        Private Accuracy As String = ""

        Public WriteOnly Property Href As String
            Set(ByVal value As String)
                _Href = value
            End Set
        End Property

        Public WriteOnly Property Hunit As Double
            Set(ByVal value As Double)
                _Hunit = value
            End Set
        End Property

        Public WriteOnly Property Aoffset As Double
            Set(ByVal value As Double)
                _Aoffset = value
            End Set
        End Property

        Public WriteOnly Property SoftName As String
            Set(ByVal value As String)
                _SoftName = value
            End Set
        End Property

        Public WriteOnly Property GGA As String
            Set(ByVal value As String)
                Dim Fields() As String = value.Split(","c)
                ' An empty latitude field means no fix.
                HasFix = Fields(2) <> ""
                If Not HasFix Then Exit Property
                Lat = InfoGNSS.Degrees(Fields(2), Fields(3))
                Lon = InfoGNSS.Degrees(Fields(4), Fields(5))
                FixHeight = InfoGNSS.GgaHeight(Fields, _Href, _Hunit, _Aoffset)
                label6.Text = Lat.ToString("0.0000000", CultureInfo.InvariantCulture) & "°"
                label7.Text = Lon.ToString("0.0000000", CultureInfo.InvariantCulture) & "°"
                label8.Text = FixHeight.ToString("0.000", CultureInfo.InvariantCulture) & If(_Hunit = 1, " m", " ft")
            End Set
        End Property

        Public WriteOnly Property Vtg As String
            Set(ByVal value As String)
                ' Field 7 is the speed over ground in km/h.
                label10.Text = value.Split(","c)(7) & " km/h"
            End Set
        End Property

        Public WriteOnly Property GST As String
            Set(ByVal value As String)
                Try
                    Accuracy = Alarm.HorizontalAccuracy(value).ToString("0.000", CultureInfo.InvariantCulture)
                Catch
                    ' Empty deviations (no fix yet): accuracy unknown.
                    Accuracy = ""
                End Try
                label9.Text = Accuracy & " m"
            End Set
        End Property

        Public Event NewDtaList(ByVal DtaList() As String)
        Public Event ToSend(ByVal Txt As String)

        Public Sub New()
            InitializeComponent()
        End Sub

        ' The Map creates the BrirariaTools folder when it loads.
        Private Function PointsFile() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\BrirariaTools\Points.txt"
        End Function

        ' Raises NewDtaList with every stored point as name,latitude,longitude.
        Public Sub LoadPt()
            Dim Pts As New List(Of String)
            If File.Exists(PointsFile()) Then
                ' The first line is the program's name.
                For Each Line As String In File.ReadAllLines(PointsFile()).Skip(1)
                    Pts.Add(String.Join(",", Line.Split(","c), 0, 3))
                Next
            End If
            RaiseEvent NewDtaList(Pts.ToArray())
        End Sub

        Private Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
            If Not HasFix Then
                MsgBox("No position to log.", MsgBoxStyle.Exclamation, "Briraria GNSS Tools")
                Exit Sub
            End If
            If textBox1.Text.Trim() = "" Then
                MsgBox("Please enter a point name.", MsgBoxStyle.Exclamation, "Briraria GNSS Tools")
                Exit Sub
            End If
            If Not File.Exists(PointsFile()) Then File.WriteAllText(PointsFile(), _SoftName & vbCrLf)
            File.AppendAllText(PointsFile(), String.Join(",", textBox1.Text.Trim(),
                Lat.ToString("0.00000000", CultureInfo.InvariantCulture),
                Lon.ToString("0.00000000", CultureInfo.InvariantCulture),
                FixHeight.ToString("0.000", CultureInfo.InvariantCulture), Accuracy) & vbCrLf)
            LoadPt()
        End Sub

        Private Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ToSend(textBox2.Text)
        End Sub

    End Class

End Namespace
