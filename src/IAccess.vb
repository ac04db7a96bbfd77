Partial Public Class IAccess

    Public Sub New()
        Me.InitializeComponent()

        ' Same address and sample query values that the designer loads into webBrowser1.
        Dim s As String = "http://www.receiver-vendor.example/test/arrow.html?lat=44.21&lon=003.152&elv=5&numSatsUsed=0&pdop=10&hdop=20&vdop=1&diffAge=100&diffType=5&diffStn=342&xyzAccuracy=9&zAccuracy=100&xyAccuracy=0&geoidSep=9"
        Dim i As Integer
        i = s.Length
    End Sub


End Class
