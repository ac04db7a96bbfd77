Imports System.Globalization

''' <summary>
''' Parameters window: height reference, height units, antenna offset and NMEA output mode.
''' MainForm sets the four values before Show and reads them back in its FormClosed handler
''' when ClosedOnCancel is False. They are kept in fields so they can still be read there.
''' </summary>
Public Class Parameters
    ' Feet in one metre: the factor from metres.
    Const Feet As Double = 3.2808399

    Dim _Href As String = "MSL"
    Dim _Hunits As Double = 1
    Dim _Aoffset As Double = 0
    Dim _IsTCP As Boolean = False
    ' Only OK clears it, so Cancel and the close box both count as cancel.
    Dim _ClosedOnCancel As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Href As String
        Get
            Return _Href
        End Get
        Set(ByVal value As String)
            _Href = value
            radioButton2.Checked = (value = "Ellipsoid")
            radioButton1.Checked = Not radioButton2.Checked
        End Set
    End Property

    Public Property Hunits As Double
        Get
            Return _Hunits
        End Get
        Set(ByVal value As Double)
            _Hunits = value
            radioButton3.Checked = (value = 1)
            radioButton4.Checked = Not radioButton3.Checked
        End Set
    End Property

    Public Property Aoffset As Double
        Get
            Return _Aoffset
        End Get
        Set(ByVal value As Double)
            _Aoffset = value
            textBox1.Text = value.ToString
        End Set
    End Property

    Public Property IsTCP As Boolean
        Get
            Return _IsTCP
        End Get
        Set(ByVal value As Boolean)
            _IsTCP = value
            radioButton6.Checked = value
            radioButton5.Checked = Not value
        End Set
    End Property

    Public ReadOnly Property ClosedOnCancel As Boolean
        Get
            Return _ClosedOnCancel
        End Get
    End Property

    ' OK
    Private Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Offset As Double
        ' Current culture, as BRIRARIA.ini keeps it; Float refuses thousands separators.
        If Not Double.TryParse(textBox1.Text, NumberStyles.Float, CultureInfo.CurrentCulture, Offset) Then
            MsgBox("Invalid antenna offset" & vbCrLf & "Pls check & retry", MsgBoxStyle.Exclamation, "Briraria GNSS Tools")
            Exit Sub
        End If
        _Href = If(radioButton2.Checked, "Ellipsoid", "MSL")
        _Hunits = If(radioButton3.Checked, 1, Feet)
        _Aoffset = Offset
        _IsTCP = radioButton6.Checked
        _ClosedOnCancel = False
        Close()
    End Sub

    ' Cancel
    Private Sub Button2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub
End Class
