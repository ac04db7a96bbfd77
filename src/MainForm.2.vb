' Main MDI window of a GNSS receiver tool: it opens the receiver's serial port and reads it line
' by line on a background thread (RecData). Each line is marshalled to the UI thread
' (SerDataArrTest), which forwards it raw to a virtual serial port or a local TCP server and
' routes GGA, VTG and GST sentences to whichever child windows are open. Most child windows are
' opened from a toolbar button, kept in one field, and their button stays disabled until their
' FormClosed handler disposes them and clears the field. Settings are loaded from an ini file at
' load and written at close in a fixed line order, so ReadCfg and WriteCfg must change together.
' Timer2Tick acts as a watchdog that reopens the port after more than five seconds without a line.
#Region " Options & Imports "

Option Strict On
Imports System.IO

#End Region

Public Class MainForm
    ''' <summary>
    ''' Child windows. Each field is Nothing while its window is closed, and every routine that
    ''' pushes data tests for Nothing first.
    ''' </summary>
    Dim Mapw As Map = Nothing
    Dim GpStat As InfoGNSS = Nothing
    Dim Term As Terminal = Nothing
    ''' <summary>
    ''' Last GGA sentence seen, Nothing until the first one arrives. It seeds the Map and NTRIP
    ''' windows when they open.
    ''' </summary>
    Dim GGA As String = Nothing
    Dim TcpCon As NtripDip = Nothing
    Dim Abt As About = Nothing
    Dim Alerte As Alarm = Nothing
    Dim Param As Parameters = Nothing
    Dim Sreader As StreamReader
    ''' <summary>
    ''' Time of the last received data, stamped by both data routines and read by the Timer2Tick
    ''' watchdog.
    ''' </summary>
    Dim SerialWatcher As Date
    ''' <summary>
    ''' True once the no-data alert has been shown or the user disconnected, so the watchdog alerts
    ''' only once. Connecting clears it.
    ''' </summary>
    Dim SerFlag As Boolean = False
    Dim Hunits As Double = 1
    Dim Href As String = "MSL"
    Dim Aoffset As Double = 0
    Dim Vtg As String = ""
    Dim Gst As String = ""
    ''' <summary>
    ''' Read only at connect time: False sends received lines to a virtual serial port, True sends
    ''' them to a local TCP server.
    ''' </summary>
    Private IsTcp As Boolean = False
    Private TcpPort As Integer = 51202

    Dim vsp As VSPELib.VSPEApi
    Private TcpServ As TcpServ
    Public maCI As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
    ''' <summary>
    ''' Clone gives a separate CultureInfo object, so changes made to maCIclone do not alter maCI.
    ''' </summary>
    Public maCIclone As System.Globalization.CultureInfo = CType(maCI.Clone(), Globalization.CultureInfo)


#Region " Main Form"

    Public Sub New()
        ' The InitializeComponent() call is required for Windows Forms designer support.
        '

        InitializeComponent()
        ' The virtual-port API object exists from construction, but MainFormLoad must activate it
        ' before CreateVport uses it.
        vsp = New VSPELib.VSPEApiClass

    End Sub

    Public Sub MainFormLoad(sender As Object, e As EventArgs)
        Dim rv As Integer
        ' The port list is filled once here. ReadCfg later selects by index into it, so the saved
        ' setting is a position, not a name. If the ports change, the same index can pick another
        ' port, or throw and abandon the remaining settings.
        Dim Ports() As String = IO.Ports.SerialPort.GetPortNames
        Dim sPort As String
        For Each sPort In Ports
            toolStripComboBox1.Items.Add(sPort)
        Next
        Dim Key As String = "VSPE_ACTIVATION_KEY_32BIT"
        If Environment.Is64BitOperatingSystem Then Key = "VSPE_ACTIVATION_KEY_64BIT"
        ' The activation key is chosen by operating-system bitness. The call's result is only
        ' stored in rv.
        rv = vsp.vspe_activate((Key))

        ' ReadCfg runs before the button image is set and may already open the Alarm window.
        ReadCfg()
        ' Image 2 marks the disconnected state and image 3 the connected state, as
        ' ToolStripButton2Click also sets them.
        toolStripButton2.Image = imageList1.Images(2)
        ' The version check is a synchronous web request, so the form waits for it during load.
        TestVersion()
        End Sub

    ''' <summary>
    ''' The current port name is passed only while the port is open.
    ''' </summary>
    Public Sub ToolStripButton1Click(sender As Object, e As EventArgs)
        Dim spFrm As New SerialFrm

        If serialPort1.IsOpen Then
            spFrm.UsedCom = serialPort1.PortName
        End If

        spFrm.MdiParent = Me
        spFrm.Show()
    End Sub

    ''' <summary>
    ''' Connects or disconnects, deciding by the status text: anything other than "Connected" means
    ''' connect.
    ''' </summary>
    Public Sub ToolStripButton2Click(sender As Object, e As EventArgs)
        If toolStripTextBox1.Text <> "Connected" Then
            If toolStripComboBox1.Text = "" Then Exit Sub
            If toolStripComboBox2.Text = "" Then Exit Sub
            serialPort1.ReadBufferSize = 12288
            serialPort1.WriteBufferSize = 12288
            serialPort1.PortName = toolStripComboBox1.Text
            serialPort1.BaudRate = CInt(toolStripComboBox2.Text)
            ' With the threshold equal to the buffer size, DataReceived is raised only after 12288
            ' bytes. Reading is done by the RecData thread using ReadLine.
            serialPort1.ReceivedBytesThreshold = 12288
            Try
                serialPort1.Open()
                ' The reader thread starts only after Open succeeds. RecData loops while the port
                ' is open, so closing the port ends the thread.
                Dim rSerTh As New Threading.Thread(AddressOf RecData)
                rSerTh.IsBackground = True
                rSerTh.Start()
            Catch
                MsgBox("Can't open Serial port" & vbCrLf & "Pls check & retry", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                Exit Sub
            End Try
            toolStripTextBox1.Text = "Connected"
            toolStripButton2.Image = imageList1.Images(3)

            If Not IsTcp Then

                ' A virtual port already created with toolbar button 4 is reused rather than
                ' created again.
                If Not serialPort2.IsOpen Then
                    If Not CreateVport("1") Then
                        MsgBox("Unable to open Virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                    End If
                End If
            Else
                TcpServ = New TcpServ
                TcpServ.PortToListen = TcpPort
                If Not TcpServ.StartListen() Then
                    MsgBox("Unable to start TCP/IP Server !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                Else
                    toolStripStatusLabel3.Text = "TcpServer on 127.0.0.1 Port : " & TcpPort.ToString
                End If
            End If
            toolStripComboBox1.Enabled = False
            toolStripComboBox2.Enabled = False
            toolStripButton4.Enabled = False
            ' Clearing SerFlag re-arms the watchdog's one-time alert.
            SerFlag = False
            Application.DoEvents()
            ' Every connect opens the NTRIP window. If it is already open, ToolStripButton6Click
            ' does nothing because TcpCon is not Nothing.
            ToolStripButton6Click(Me, e)
            Application.DoEvents()
        Else : timer2.Enabled = False
            SerFlag = True
            ' Only the NTRIP connection is closed. The NTRIP window itself stays open.
            If TcpCon IsNot Nothing Then TcpCon.CloseNtrip()
            Try
                ' Errors while closing are ignored so the controls are always returned to the
                ' disconnected state below.
                serialPort1.DiscardInBuffer()
                serialPort1.DiscardOutBuffer()
                serialPort1.Close()
            Catch
            End Try

            toolStripTextBox1.Text = "Not Connected"
            toolStripButton2.Image = imageList1.Images(2)
            ' The mode may have changed in the parameters since connect: what is open is closed.
            If serialPort2.IsOpen Then CloseVport()
            If TcpServ IsNot Nothing Then
                TcpServ.StopServer()
                TcpServ = Nothing
            End If
            toolStripButton4.Enabled = True
            toolStripComboBox1.Enabled = True
            toolStripComboBox2.Enabled = True
            toolStripStatusLabel3.Text = ""

        End If
    End Sub

    Public Sub ToolStripButton3Click(sender As Object, e As EventArgs)

        GpStat = New InfoGNSS
        AddHandler GpStat.FormClosed, AddressOf GpStatClosed
        GpStat.MdiParent = Me
        ' Settings are copied once here. ParamClosed pushes later changes to the open window.
        GpStat.Href = Href
        GpStat.Hunit = Hunits
        GpStat.Aoffset = Aoffset
        GpStat.Show()
        toolStripButton3.Enabled = False

    End Sub

    Public Sub ToolStripButton4Click(sender As Object, e As EventArgs)
        If Not serialPort2.IsOpen Then
            If Not CreateVport("1") Then
                MsgBox("Unable to create virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            End If
        Else
            MsgBox("Vitual Port already exist !", MsgBoxStyle.Information, "BRIRARIA GNSS Tools")
        End If


    End Sub

    Public Sub ToolStripButton5Click(sender As Object, e As EventArgs)
        Term = New Terminal
        ' Text the Terminal raises through Ssend goes straight to the receiver via SendRequest.
        AddHandler Term.Ssend, AddressOf SendRequest
        AddHandler Term.FormClosed, AddressOf Termclosed
        Term.MdiParent = Me
        Term.Show()
        toolStripButton5.Enabled = False

    End Sub

    Public Sub ToolStripButton6Click(sender As Object, e As EventArgs)
        If TcpCon Is Nothing Then
            ' Only one NTRIP window can exist. It starts with the last GGA and gets updates from
            ' each new GGA line.
            TcpCon = New NtripDip
            TcpCon.NtripGGA = GGA
            AddHandler TcpCon.FormClosed, AddressOf TcpConClosed
            ' ToSend bytes (correction data) are written to the receiver by TcpDtaSend. Newtable
            ' text is passed on to the Map window by NtriptabRec.
            AddHandler TcpCon.ToSend, AddressOf TcpDtaSend
            AddHandler TcpCon.Newtable, AddressOf NtriptabRec
            TcpCon.MdiParent = Me
            TcpCon.Show()
            toolStripButton6.Enabled = False
            ' When the NTRIP window is set to auto-connect, its connect button handler is called
            ' directly.
            If TcpCon.Autoconn Then TcpCon.Button4Click(Me, e)
        End If

    End Sub

    Public Sub ToolStripButton8Click(sender As Object, e As EventArgs)
        Abt = New About
        Abt.MdiParent = Me
        Abt.MapVersion = "4.9.3.4"
        AddHandler Abt.FormClosed, AddressOf AbtClose
        Abt.Show()
    End Sub

    Public Sub ToolStripButton7Click(sender As Object, e As EventArgs)
        Mapw = New Map
        ' A Map opened before any fix arrives gets no GGA until the next one is received.
        If GGA IsNot Nothing Then Mapw.GGA = GGA
        Mapw.MdiParent = Me
        AddHandler Mapw.FormClosed, AddressOf MapWclose
        AddHandler Mapw.Tosend, AddressOf SendRequest
        Mapw.Href = Href
        Mapw.Hunit = Hunits
        Mapw.Aoffset = Aoffset
        Mapw.Show()
        toolStripButton7.Enabled = False

    End Sub

    Public Sub ToolStripButton9Click(sender As Object, e As EventArgs)
        Alerte = New Alarm
        AddHandler Alerte.FormClosed, AddressOf AlarmClosed
        Alerte.MdiParent = Me
        Alerte.Show()
        toolStripButton9.Enabled = False


    End Sub

    Public Sub ToolStripButton10Click(sender As Object, e As EventArgs)
        Param = New Parameters
        Param.MdiParent = Me
        Param.Href = Href
        Param.Hunits = Hunits
        Param.Aoffset = Aoffset
        ' The Parameters window is seeded with current values. ParamClosed copies them back unless
        ' the user cancelled.
        Param.IsTCP = IsTcp
        AddHandler Param.FormClosed, AddressOf ParamClosed
        toolStripButton10.Enabled = False
        Param.MdiParent = Me
        Param.Show()

    End Sub

    Private Sub ExitToolStripMenuItemClick(sender As Object, e As EventArgs)
        Application.Exit()
    End Sub

    Private Sub MainFormFormClosing(sender As Object, e As FormClosingEventArgs)
        ' Exit is refused while the NTRIP window is open, leaving it to be closed first.
        If Not TcpCon Is Nothing Then
            MsgBox("Please close Differential windows before exit.", MsgBoxStyle.Information, "Briraria GNSS Tools")
            e.Cancel = True
            Exit Sub
        End If
        ' Timers stop before the ports close so neither a tick nor the watchdog touches a closing
        ' port.
        timer1.Enabled = False
        timer2.Enabled = False
        Threading.Thread.Sleep(200)
        If serialPort1.IsOpen Then
            serialPort1.DiscardInBuffer()
            serialPort1.DiscardOutBuffer()
            serialPort1.Close()
        End If
        Threading.Thread.Sleep(200)
        If serialPort2.IsOpen Then
            serialPort2.DiscardInBuffer()
            serialPort2.DiscardOutBuffer()
            CloseVport()
        End If
        If TcpServ IsNot Nothing Then TcpServ.StopServer()
        ' Settings are saved last, after every port is released.
        WriteCfg()
    End Sub

    ''' <summary>
    ''' Runs on the port's event thread. It waits 250 ms so more bytes collect, takes everything
    ''' buffered, and posts it to SerDataArr without waiting for it.
    ''' </summary>
    Private Sub SerialPort1DataReceived(sender As Object, e As IO.Ports.SerialDataReceivedEventArgs)
        Dim temp As String
        Application.DoEvents()
        Threading.Thread.Sleep(250)
        Try
            temp = serialPort1.ReadExisting
            BeginInvoke(New DpData(AddressOf SerDataArr), temp)
        Catch

        End Try
        SerFlag = False

    End Sub

    Private Delegate Sub DpData(ByVal buffer As String)

    ''' <summary>
    ''' Static Buf keeps an unfinished line between calls. For example, a chunk ending in "...*4F"
    ''' LF "$GPVT" splits into a complete line and "$GPVT". That last piece has no "*", so it is
    ''' kept and joined to the next chunk.
    ''' </summary>
    Private Sub SerDataArr(ByVal Buffer As String)
        Static Buf As String
        Dim Nmea() As String
        Dim tmpStr As String
        Dim LocGst As String = ""
        ' When a chunk holds no VTG line, this fixed sentence is what reaches the Map.
        Dim LocVtg As String = "$GPVTG,000.0,T,034.4,M,005.5,N,010.2,K"


        ' The progress bar shows bytes waiting in the receive buffer, clamped at its Maximum.
        If serialPort1.BytesToRead < toolStripProgressBar1.Maximum Then
            toolStripProgressBar1.Value = serialPort1.BytesToRead
        Else : toolStripProgressBar1.Value = toolStripProgressBar1.Maximum
        End If
        ' The raw chunk is forwarded unchanged, before parsing. Write errors are ignored.
        If serialPort2.IsOpen Then
            Try
                serialPort2.Write(Buffer)
            Catch

            End Try
        End If
        Buf = Buf & Buffer
        ' CR is removed and lines are split on LF, so both CRLF and bare LF endings work.
        Buf = Buf.Replace(vbCr, "")
        SerialWatcher = Now
        Nmea = Buf.Split(CType(vbLf, Char))
        For Each tmpStr In Nmea
            ' Only pieces with a checksum marker count as sentences. The type test is a substring
            ' match anywhere in the line.
            If tmpStr.Contains("*") Then
                If tmpStr.Contains("GGA") Then
                    GGA = tmpStr
                End If
                If tmpStr.Contains("VTG") Then
                    LocVtg = tmpStr
                End If
                If tmpStr.Contains("GST") Then
                    LocGst = tmpStr
                End If
                If GpStat IsNot Nothing Then GpStat.Nmea = tmpStr
            End If
        Next
        If TcpCon IsNot Nothing Then TcpCon.NtripGGA = GGA
        If Term IsNot Nothing Then Term.Nmea = Buffer
        If Mapw IsNot Nothing Then
            Mapw.VTG = LocVtg
            Mapw.GST = LocGst
            Mapw.GGA = GGA
        End If
        If Alerte IsNot Nothing Then
            Alerte.Gga = GGA
            Alerte.Gst = LocGst
        End If
        Buf = ""
        ' If the chunk ended with LF, the last piece is empty and Buf stays empty.
        If Not Nmea(Nmea.Length - 1).Contains("*") Then
            Buf = Nmea(Nmea.Length - 1)
        End If
        toolStripStatusLabel1.Image = imageList1.Images(1)
    End Sub

    Private Sub Timer1Tick(sender As Object, e As EventArgs)
        ' Each tick resets the status icon to image 0, and arriving data sets image 1, so the icon
        ' blinks while data flows.
        toolStripStatusLabel1.Image = imageList1.Images(0)
        If serialPort1.IsOpen = True Then
            If serialPort1.BytesToRead < toolStripProgressBar1.Maximum Then
                toolStripProgressBar1.Value = serialPort1.BytesToRead
            Else : toolStripProgressBar1.Value = toolStripProgressBar1.Maximum
            End If
        Else
            toolStripProgressBar1.Value = 0
        End If


    End Sub

    Private Sub SendRequest(ToSend As String)
        ' Requests are dropped without notice when the port is closed.
        If serialPort1.IsOpen Then serialPort1.Write(ToSend)
    End Sub

    Private Sub Termclosed(sender As Object, e As EventArgs)
        Term.Dispose()
        Term = Nothing
        toolStripButton5.Enabled = True
    End Sub

    Private Sub TcpConClosed(sender As Object, e As EventArgs)
        TcpCon.Dispose()
        TcpCon = Nothing
        toolStripButton6.Enabled = True
    End Sub

    ''' <summary>
    ''' Correction bytes are written as-is. Write errors are ignored so a failed write does not stop
    ''' the NTRIP stream.
    ''' </summary>
    Private Sub TcpDtaSend(Tsend() As Byte)

        If serialPort1.IsOpen Then
            Try
                serialPort1.Write(Tsend, 0, Tsend.Length)
            Catch

            End Try
        End If
    End Sub

    Private Sub GpStatClosed(sender As Object, e As EventArgs)
        GpStat.Dispose()
        GpStat = Nothing
        toolStripButton3.Enabled = True
    End Sub

    Private Sub NtriptabRec(table As String)
        If Mapw IsNot Nothing Then Mapw.NtripTable = table
    End Sub

    Private Sub AbtClose(sender As Object, e As EventArgs)
        Abt.Dispose()
        Abt = Nothing
    End Sub

    Private Sub MapWclose(sender As Object, e As EventArgs)
        Mapw.Dispose()
        Mapw = Nothing
        toolStripButton7.Enabled = True

    End Sub

    Private Sub ParamClosed(sender As Object, e As EventArgs)
        ' On cancel the previous values are kept, but they are still pushed to the open windows
        ' below. A changed IsTcp takes effect only at the next connect.
        If Not Param.ClosedOnCancel Then
            Href = Param.Href
            Hunits = Param.Hunits
            Aoffset = Param.Aoffset
            IsTcp = Param.IsTCP
        End If
        If GpStat IsNot Nothing Then
            GpStat.Href = Href
            GpStat.Hunit = Hunits
            GpStat.Aoffset = Aoffset
        End If
        If Mapw IsNot Nothing Then
            Mapw.Href = Href
            Mapw.Hunit = Hunits
            Mapw.Aoffset = Aoffset
        End If
        Param.Dispose()
        Param = Nothing
        toolStripButton10.Enabled = True

    End Sub

    Private Sub AlarmClosed(sender As Object, e As EventArgs)
        Alerte.Dispose()
        Alerte = Nothing
        toolStripButton9.Enabled = True

    End Sub

    ''' <summary>
    ''' Reads eight lines in fixed order: port index, baud index, height units, height reference,
    ''' antenna offset, alarm open, TCP mode, TCP port. The first line that fails to convert ends
    ''' reading, and the later settings keep their current values.
    ''' </summary>
    Private Sub ReadCfg()
        Dim CfgFile As String = Application.StartupPath & "\BRIRARIA.ini"
        Dim Evt As System.EventArgs = Nothing
        If Not File.Exists(CfgFile) Then Exit Sub
        Dim CfgReader As New StreamReader(CfgFile)
        Try
            toolStripComboBox1.SelectedIndex = CInt(CfgReader.ReadLine)
            toolStripComboBox2.SelectedIndex = CInt(CfgReader.ReadLine)
            Hunits = CDbl(CfgReader.ReadLine)
            Href = CfgReader.ReadLine
            Aoffset = CDbl(CfgReader.ReadLine)
            ' A True sixth line reopens the Alarm window. The event args passed are Nothing.
            If CBool(CfgReader.ReadLine) Then ToolStripButton9Click(Me, Evt)
            IsTcp = CBool(CfgReader.ReadLine)
            TcpPort = CInt(CfgReader.ReadLine)
        Catch
        End Try
        CfgReader.Close()
        CfgReader.Dispose()
    End Sub

    ''' <summary>
    ''' Overwrites the ini file in the order ReadCfg expects. Numbers are written and read with the
    ''' current culture, so the decimal separator matches on the same machine.
    ''' </summary>
    Private Sub WriteCfg()
        Dim CfgFile As String = Application.StartupPath & "\BRIRARIA.ini"
        Dim Swriter As New StreamWriter(CfgFile)
        Swriter.WriteLine(toolStripComboBox1.SelectedIndex.ToString)
        Swriter.WriteLine(toolStripComboBox2.SelectedIndex.ToString)
        Swriter.WriteLine(Hunits.ToString)
        Swriter.WriteLine(Href)
        Swriter.WriteLine(Aoffset)
        ' The alarm flag records whether the Alarm window is open when the settings are saved.
        If Alerte IsNot Nothing Then
            Swriter.WriteLine(True)
        Else : Swriter.WriteLine(False)
        End If
        Swriter.WriteLine(IsTcp.ToString)
        Swriter.WriteLine(TcpPort.ToString)
        Swriter.Close()
        Swriter.Dispose()
    End Sub

    ''' <summary>
    ''' Picks the lowest free COM number. For example, with COM1, COM2 and COM4 present, the new
    ''' port is COM3 and the device argument is "3;0".
    ''' </summary>
    Private Function CreateVport(Bnum As String) As Boolean
        Dim ListVirtPorts As String() = IO.Ports.SerialPort.GetPortNames
        Dim vportNum As Integer = 1

        While Array.IndexOf(ListVirtPorts, "COM" & vportNum.ToString) <> -1
            vportNum += 1
        End While

        Dim rv As Integer
        Dim rs As String = vportNum.ToString + ";0"

        Try
            rv = vsp.vspe_initialize
            rv = vsp.vspe_stopEmulation
            ' All existing devices are destroyed first, so at most one emulated port exists. Only
            ' exceptions count as failure: the return codes go to rv.
            rv = vsp.vspe_destroyAllDevices()
            rv = vsp.vspe_createDevice("Connector", rs)
            rv = vsp.vspe_startEmulation

            MsgBox("Vritual COM" & vportNum.ToString & " Created", MsgBoxStyle.Information, "BRIRARIA GNSS Tools")
            serialPort2.PortName = "COM" & vportNum.ToString
            ' Timeouts are 10 ms, so a write to a port nobody reads fails fast. The callers ignore
            ' that error.
            serialPort2.WriteTimeout = 10
            serialPort2.ReadTimeout = 10
            serialPort2.WriteBufferSize = 8192
            serialPort2.Open()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            Return False
        End Try

        toolStripStatusLabel3.Text = "Virtual port on : " & serialPort2.PortName

        Return True
    End Function

    ''' <summary>
    ''' The local end is closed before emulation stops and the devices are destroyed. Any exception
    ''' returns False and leaves the status label unchanged.
    ''' </summary>
    Private Function CloseVport() As Boolean

        Try
            serialPort2.DiscardOutBuffer()
            serialPort2.DiscardInBuffer()
            serialPort2.Close()
            Application.DoEvents()
            vsp.vspe_stopEmulation()
            vsp.vspe_destroyAllDevices()

        Catch ex As Exception
            Return False
        End Try

        toolStripStatusLabel3.Text = "Virtual port on : N/A"
        Return True

    End Function
#End Region

    Public Sub MainFormResizeEnd(sender As Object, e As EventArgs)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Background reader loop. ReadLine blocks until a newline. Invoke is synchronous, so lines are
    ''' handled on the UI thread one at a time and in order. Read errors are swallowed, and the loop
    ''' ends once the port is closed.
    ''' </summary>
    Private Sub RecData()

        While serialPort1.IsOpen
            Try
                Dim buffer As String
                buffer = serialPort1.ReadLine
                buffer = buffer.Replace(vbCr, "")
                Invoke(New DpData(AddressOf SerDataArrTest), buffer)
            Catch
            End Try
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Handles one line with no line ending. It restores CRLF for the outputs and dispatches the
    ''' line by sentence type.
    ''' </summary>
    Private Sub SerDataArrTest(ByVal Buffer As String)

        Dim tmpArr() As String = Buffer.Split(CType(",", Char))
        Static Buf2 As String = ""
        SerialWatcher = Now
        ' Buf2 collects every line for the Terminal and is flushed on each GGA, so the Terminal
        ' receives one batch per GGA.
        Buf2 = Buf2 & Buffer & vbCrLf
        If serialPort2.IsOpen Then

            Try
                serialPort2.Write(Buffer & vbCrLf)
            Catch

            End Try
        End If
        ' Both outputs can receive the line: the virtual port if it is open, and the TCP server if
        ' one was started.
        If TcpServ IsNot Nothing Then
            TcpServ.SendData(Buffer & vbCrLf)
        End If
        ' Only text with both "$" and "*" is treated as a sentence. The type follows the two-letter
        ' talker of the first field, so "$GNGGA" is a GGA as "$GPGGA" is.
        If Buffer.Contains("*") And Buffer.Contains("$") Then
            ' For example, "$GPGGA,..." gives "GGA". A proprietary header such as "$PUBX" gives
            ' "BX", matches no case, and still reaches InfoGNSS below.
            Select Case Mid(tmpArr(0), 4)
                Case "GGA"
                    GGA = Buffer
                    If TcpCon IsNot Nothing Then TcpCon.NtripGGA = GGA
                    If Alerte IsNot Nothing Then Alerte.Gga = GGA
                    If Mapw IsNot Nothing Then Mapw.GGA = GGA
                    toolStripStatusLabel1.Image = imageList1.Images(1)
                    If Term IsNot Nothing Then Term.Nmea = Buf2
                    Buf2 = ""
                Case "VTG"
                    Vtg = Buffer
                    If Mapw IsNot Nothing Then Mapw.VTG = Vtg

                Case "GST"
                    Gst = Buffer
                    If Alerte IsNot Nothing Then Alerte.Gst = Gst
                    If Mapw IsNot Nothing Then Mapw.GST = Gst
            End Select
            If GpStat IsNot Nothing Then GpStat.Nmea = Buffer

        End If

    End Sub

    ''' <summary>
    ''' Watchdog. For example, if the last line came at 10:00:00 and a tick comes at 10:00:06, Diff
    ''' is 6, so the port is closed and reopened.
    ''' </summary>
    Public Sub Timer2Tick(sender As Object, e As EventArgs)
        Dim Diff As Long
        Diff = DateDiff("s", Me.SerialWatcher, Now)
        If Diff > 5 Then
            If Not SerFlag Then
                SerFlag = True
                MsgBox("No Data from Seria Port !", MsgBoxStyle.Critical, "Briraria GNSS")
            End If
            serialPort1.Close()
            ' Both sleeps block the UI thread, for 1 s before the reopen and 10 s after it.
            ' SerialWatcher is reset only afterwards, so the next check counts from then.
            Threading.Thread.Sleep(1000)
            Try
                serialPort1.Open()
                ' Closing ended the RecData thread, so the reopened port gets a new one.
                Dim rSerTh As New Threading.Thread(AddressOf RecData)
                rSerTh.IsBackground = True
                rSerTh.Start()
                Threading.Thread.Sleep(10000)
                SerialWatcher = Now
            Catch
                ' The status text still reads "Connected", so this call takes the disconnect
                ' branch and resets the controls.
                ToolStripButton2Click(Me, Nothing)
                MsgBox("Can't open serial port !", MsgBoxStyle.Critical, "Briraria GNSS Tools")
                Exit Sub
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Fetches a text page and takes the text after "Version=" up to the next LF. For example,
    ''' "Version=2.3.0" followed by LF gives the parts 2, 3 and 0. Any network or parsing error ends
    ''' the check silently.
    ''' </summary>
    Private Sub TestVersion()
        Dim request As System.Net.HttpWebRequest
        Dim response As System.Net.HttpWebResponse = Nothing
        Dim reader As StreamReader = Nothing
        Dim respfromsrv As String = "Not available"
        Dim NewVersion As String()
        Dim address As String = "http://updates.example/ToolsVersion.php"

        Try
            request = CType(System.Net.WebRequest.Create(address), System.Net.HttpWebRequest)
            response = CType(request.GetResponse(), System.Net.HttpWebResponse)
            reader = New StreamReader(response.GetResponseStream())
            respfromsrv = reader.ReadToEnd()

            Dim n3 As Integer = respfromsrv.IndexOf("Version=") + 8
            Dim n4 As Integer = respfromsrv.IndexOf(ControlChars.Lf, n3)
            respfromsrv = respfromsrv.Substring(n3, (n4 - n3))
            NewVersion = respfromsrv.Split(CType(".", Char))


        Catch ex As Exception
            Exit Sub
        Finally
            If response IsNot Nothing Then response.Close()
            If reader IsNot Nothing Then reader.Close()
        End Try
        ' The running version comes from the assembly's product version, split on dots like the
        ' server's.
        Dim ActVer As String() = Application.ProductVersion.Split(CType(".", Char))

        Dim Resp As MsgBoxResult = MsgBoxResult.Cancel
        ' Only the first two version parts are compared, the major part first. Example: server 2.3
        ' against running 2.1 prompts the user; 1.9 against 2.1 doesn't. A version that can't be
        ' compared ends the check.
        Try
            If (CInt(NewVersion(0)) > CInt(ActVer(0))) OrElse (CInt(NewVersion(0)) = CInt(ActVer(0)) AndAlso CInt(NewVersion(1)) > CInt(ActVer(1))) Then
                Resp = MsgBox("New version available !" & vbCrLf & "Go now on BRIRARIA website for download ?", MsgBoxStyle.OkCancel, "BrirariaGNSS")
            End If
        Catch
            Exit Sub
        End Try

        ' Only an OK answer opens the download page in the default browser.
        If Resp = MsgBoxResult.Ok Then Process.Start("http://www.vendor.example/download/")

    End Sub

End Class
