Public Class Alarm
    ' GGA fix quality codes ranked from lowest to highest: GPS, DGPS, RTK float, RTK fixed, as
    ' listed in comboBox1.
    Shared ReadOnly FixRank() As Integer = {1, 2, 5, 4}
    Dim MaxAccuracy As Double = 0.05
    ' Horizontal accuracy of the last GST, NaN until one arrives: NaN is never larger than the
    ' limit, so an unknown accuracy alone raises no alarm.
    Dim Accuracy As Double = Double.NaN
    Dim InAlarm As Boolean = False

    Public Sub New()
        InitializeComponent()
        comboBox1.SelectedIndex = 3
        textBox1.Text = MaxAccuracy.ToString()
    End Sub

    ' Horizontal accuracy in metres from a GST: the square root of the sum of the squares of the
    ' latitude (field 6) and longitude (field 7) standard deviations.
    Public Shared Function HorizontalAccuracy(ByVal Gst As String) As Double
        Dim f() As String = Gst.Split("*"c)(0).Split(","c)
        Dim lat As Double = Double.Parse(f(6), Globalization.CultureInfo.InvariantCulture)
        Dim lon As Double = Double.Parse(f(7), Globalization.CultureInfo.InvariantCulture)
        Return Math.Sqrt(lat * lat + lon * lon)
    End Function

    ' Kept until the next GGA, which evaluates it.
    Public WriteOnly Property Gst As String
        Set(ByVal value As String)
            Try
                Accuracy = HorizontalAccuracy(value)
            Catch
                ' Empty deviations (no fix yet): accuracy unknown.
                Accuracy = Double.NaN
            End Try
        End Set
    End Property

    ' Each GGA shows OK, or ALARM with the first reason found.
    Public WriteOnly Property Gga As String
        Set(ByVal value As String)
            Dim quality As Integer = CInt(Val(value.Split(","c)(6)))
            ' Codes out of the list (3 PPS, 6 estimated...) rank below GPS.
            Dim rank As Integer = Array.IndexOf(FixRank, quality)
            Dim reason As String = ""
            If quality = 0 Then
                reason = "No fix"
            ElseIf rank < comboBox1.SelectedIndex Then
                reason = "Fix too low (" & If(rank < 0, "quality " & quality, comboBox1.Items(rank)) & ")"
            ElseIf Accuracy > MaxAccuracy Then
                reason = "Accuracy too large (" & Accuracy.ToString("0.000") & " m)"
            End If
            If reason = "" Then
                label3.Text = "OK"
                label3.ForeColor = Color.Green
            Else
                label3.Text = "ALARM"
                label3.ForeColor = Color.Red
                ' One beep on entering the alarm, not on every GGA while it lasts.
                If Not InAlarm Then Beep()
            End If
            label4.Text = reason
            label4.ForeColor = label3.ForeColor
            InAlarm = reason <> ""
        End Set
    End Property

    ' Enter applies the typed accuracy as leaving the box does.
    Private Sub TextBox1KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TextBox1Leave(sender, e)
        End If
    End Sub

    Private Sub TextBox1Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim value As Double
        If Double.TryParse(textBox1.Text, value) Then
            MaxAccuracy = value
        Else
            MsgBox("The accuracy must be a number of metres.", MsgBoxStyle.Exclamation, "Briraria GNSS Tools")
            textBox1.Text = MaxAccuracy.ToString()
        End If
    End Sub
End Class
