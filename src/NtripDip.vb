Imports System.IO

' Corrections to the receiver: from an NTRIP caster (source table, mountpoint, login) or from a
' direct-IP (DIP) server. Ntrip and Dip raise their events off the UI thread, so each handler
' queues the work onto the form's thread.
Public Class NtripDip
    Private Ntr As New Ntrip
    Private Dp As New Dip
    Private Gga As String = ""
    ' Set once the caster accepted: GGA may only go out then, as Nsend clears the wait for the
    ' caster's answer.
    Private Streaming As Boolean = False
    Private Nbytes As Long = 0

    Public Event ToSend(ByVal b As Byte())
    Public Event Newtable(ByVal table As String)

    Private Delegate Sub TableDone(ByVal ok As Boolean)
    Private Delegate Sub Answer(ByVal accept As String, ByVal motif As String)
    Private Delegate Sub Corrections(ByVal b As Byte())

    Public Sub New()
        InitializeComponent()
        comboBox1.SelectedIndex = 0
        AddHandler Ntr.TableRec, AddressOf NtrTableRec
        AddHandler Ntr.NtripAccepted, AddressOf NtrAccepted
        AddHandler Ntr.DipRec, AddressOf LinkRec
        AddHandler Dp.DipRec, AddressOf LinkRec
    End Sub

    ' Set on every GGA; while the NTRIP stream runs it goes on to the caster.
    Public WriteOnly Property NtripGGA As String
        Set(ByVal value As String)
            Gga = value
            If Streaming Then Ntr.Nsend(value & vbCrLf)
        End Set
    End Property

    Public ReadOnly Property Autoconn As Boolean
        Get
            Return checkBox1.Checked
        End Get
    End Property

    Private Sub NtripDipLoad(ByVal sender As Object, ByVal e As EventArgs)
        ReadCfg()
    End Sub

    Private Sub NtripDipFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        WriteCfg()
        CloseNtrip()
    End Sub

    ' Source table
    Private Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Ntr.IpAdr = textBox1.Text
        Ntr.Port = textBox2.Text
        label7.Text = "Asking the source table..."
        Ntr.GetTableNtrip()
    End Sub

    Private Sub NtrTableRec(ByVal sender As Object, ByVal Statut As Boolean)
        Try
            Me.BeginInvoke(New TableDone(AddressOf ShowTable), Statut)
        Catch
        End Try
    End Sub

    Private Sub ShowTable(ByVal ok As Boolean)
        If Not ok Then
            label7.Text = "The source table could not be had"
            Exit Sub
        End If
        Dim sel As String = listBox1.Text
        listBox1.Items.Clear()
        ' Each item keeps its whole STR line: SrcTc takes the mountpoint as field 1.
        For Each line As String In Ntr.Table.Split(ControlChars.Lf)
            If line.StartsWith("STR;") Then listBox1.Items.Add(line.Trim())
        Next
        listBox1.SelectedItem = sel
        label7.Text = listBox1.Items.Count.ToString & " mountpoint(s)"
        RaiseEvent Newtable(Ntr.Table)
    End Sub

    ' Connect / Disconnect; MainForm calls it too when Auto-connect is on.
    Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
        If button4.Text = "Disconnect" Then
            CloseNtrip()
            Exit Sub
        End If
        WriteCfg()
        If comboBox1.SelectedIndex = 0 Then
            ' ImgIsopen takes field 1 of the entry, and throws inside the connect callback if none.
            If listBox1.SelectedItem Is Nothing Then
                label7.Text = "Choose a mountpoint"
                Exit Sub
            End If
            Ntr.Usr = textBox3.Text
            Ntr.Pwd = textBox4.Text
            Ntr.IpAdr = textBox1.Text
            Ntr.Port = textBox2.Text
            Ntr.SrcTc = listBox1.Text
            Ntr.GGA = Gga
            Ntr.OpenNtrip()
            label7.Text = "Connecting..."
        Else
            Dp.Adresse = textBox1.Text
            Dp.Port = textBox2.Text
            Dim ok As Boolean = False
            ' OpenDip throws when the address is not a literal IP.
            Try
                ok = Dp.OpenDip()
            Catch
            End Try
            If Not ok Then
                label7.Text = "Can't open the DIP link"
                Exit Sub
            End If
            label7.Text = "DIP link open"
        End If
        Nbytes = 0
        label8.Text = "Bytes: 0"
        button4.Text = "Disconnect"
        comboBox1.Enabled = False
    End Sub

    Private Sub NtrAccepted(ByVal sender As Object, ByVal accept As String, ByVal Motif As String)
        Try
            Me.BeginInvoke(New Answer(AddressOf ShowAnswer), accept, Motif)
        Catch
        End Try
    End Sub

    Private Sub ShowAnswer(ByVal accept As String, ByVal motif As String)
        If accept = "Ok" Then
            Streaming = True
            label7.Text = "NTRIP accepted"
        Else
            CloseNtrip()
            label7.Text = "NTRIP refused: " & motif
        End If
    End Sub

    ' Correction bytes from the caster or the DIP server.
    Private Sub LinkRec(ByVal sender As Object, ByVal Dta As Byte())
        Try
            Me.BeginInvoke(New Corrections(AddressOf SendOn), Dta)
        Catch
        End Try
    End Sub

    Private Sub SendOn(ByVal b As Byte())
        Nbytes += b.Length
        label8.Text = "Bytes: " & Nbytes.ToString
        RaiseEvent ToSend(b)
    End Sub

    ' Ends whichever link runs; both closes swallow their errors.
    Public Sub CloseNtrip()
        Streaming = False
        Ntr.CloseDip()
        Dp.CloseDip()
        button4.Text = "Connect"
        comboBox1.Enabled = True
        label7.Text = "Not connected"
    End Sub

#Region "Config file"

    ' One value a line: mode, address, port, user, password, mountpoint (STR line), Auto-connect.
    Private Sub ReadCfg()
        Dim Cfile As String = Application.StartupPath & "\NtripDip.ini"
        If Not IO.File.Exists(Cfile) Then Exit Sub
        Dim Sreader As New StreamReader(Cfile)
        Try
            comboBox1.SelectedIndex = CInt(Sreader.ReadLine())
            textBox1.Text = Sreader.ReadLine()
            textBox2.Text = Sreader.ReadLine()
            textBox3.Text = Sreader.ReadLine()
            textBox4.Text = Sreader.ReadLine()
            Dim mnt As String = Sreader.ReadLine()
            If mnt <> "" Then listBox1.SelectedIndex = listBox1.Items.Add(mnt)
            checkBox1.Checked = CBool(Sreader.ReadLine())
        Catch
        End Try
        Sreader.Close()
        Sreader.Dispose()
    End Sub

    Private Sub WriteCfg()
        Dim Fout As New StreamWriter(Application.StartupPath & "\NtripDip.ini")
        Fout.WriteLine(comboBox1.SelectedIndex.ToString)
        Fout.WriteLine(textBox1.Text)
        Fout.WriteLine(textBox2.Text)
        Fout.WriteLine(textBox3.Text)
        Fout.WriteLine(textBox4.Text)
        Fout.WriteLine(listBox1.Text)
        Fout.WriteLine(checkBox1.Checked.ToString)
        Fout.Close()
        Fout.Dispose()
    End Sub

#End Region

End Class
