' Hosts the MDI window that connects one serial port to a GNSS receiver, splits its incoming text
' into NMEA sentences, and passes them to the open child windows and to a second output. That
' output is a virtual serial port or a local TCP server. Received text moves from
' SerialPort1DataReceived (or PollSerial when those events are never raised) through BeginInvoke
' into SerDataArrTest on the UI thread. There it updates the shared GGA, VTG and GST fields and
' pushes them to whichever child forms exist. Correction blocks from NtripDip come back through
' TcpDtaSend and are written to the receiver, while Timer2Tick reopens the port when SerialWatcher
' shows no sentence for over five seconds. Each child form disables its toolbar button while open;
' its FormClosed handler disposes it, clears the field and re-enables the button. ReadCfg and
' WriteCfg persist settings in one fixed line order.
Imports System.IO.Ports
Imports System.Threading
Imports System.Threading.Thread
Imports System.Diagnostics
Imports System.Globalization
Imports System.Net
Imports System.IO
Imports VSPELib
Imports Microsoft.Win32
Imports System.Management
Imports System.Text.RegularExpressions

Public Class MainForm
    ''' <summary>
    ''' Child windows are Nothing while closed; their FormClosed handlers set them back to Nothing,
    ''' and SerDataArrTest checks each one before pushing data to it.
    ''' </summary>
    Dim Mapw As Map = Nothing
    Dim GpStat As InfoGNSS = Nothing
    Dim Term As Terminal = Nothing
    ''' <summary>
    ''' Last GGA sentence seen, without its line ending; it is handed to NtripDip, Map and Alarm
    ''' whenever they are opened or a new GGA arrives.
    ''' </summary>
    Dim GGA As String = Nothing
    Dim TcpCon As NtripDip = Nothing
    Dim Abt As About = Nothing
    Dim Alerte As Alarm = Nothing
    Dim Param As Parameters = Nothing
    Dim Ie As IAccess = Nothing
    Dim Sreader As StreamReader
    ''' <summary>
    ''' Time of the last sentence handled or of the last successful open; Timer2Tick measures
    ''' staleness from it.
    ''' </summary>
    Dim SerialWatcher As Date
    ''' <summary>
    ''' Height settings given to InfoGNSS, Map and Parameters, read back in ParamClosed and stored
    ''' by WriteCfg.
    ''' </summary>
    Dim Hunits As Double = 1
    Dim Href As String = "MSL"
    Dim Aoffset As Double = 0
    Dim Vtg As String = ""
    Dim Gst As String = ""
    ''' <summary>
    ''' Chooses the forwarding target: True sends sentences through TcpServ, False through the
    ''' virtual port serialPort2.
    ''' </summary>
    Dim IsTcp As Boolean = False
    Dim TcpPort As Integer = 51202
    ''' <summary>
    ''' Name of the virtual port created by CreateVport, or "" when none; a non-empty value makes
    ''' the connect path try to reopen it before creating a new one.
    ''' </summary>
    Dim VirtualCom As String = ""
    ''' <summary>
    ''' Start-up defaults, replaced by the port combo box handlers and by the indexes ReadCfg
    ''' selects.
    ''' </summary>
    Dim MainPortName As String = "COM1"
    Dim MainPortSpeed As Integer = 38400
    Dim Semaphore As Boolean = False

    Private vsp As VSPEApi ' vspeAPI
    Dim TcpServ As TcpServ

    Public maCI As CultureInfo = CultureInfo.CurrentCulture
    Public maCIclone As CultureInfo = CType(maCI.Clone, CultureInfo)

#Region "Main"

    ''' <summary>
    ''' vsp is created here so MainFormLoad can activate the driver before any virtual port is made.
    ''' </summary>
    Public Sub New()
        ' L'appel à InitializeComponent() est requis pour le concepteur Windows Form
        InitializeComponent()
        '   Add any initialization after the InitializeComponent() call.
        '
        Me.vsp = New VSPEApi
    End Sub

    Public Sub MainFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ''''''''''''''''''''''''''''''''' Loading Const & var ''''''''''''''''''''''''''''''
        Dim Eept As String ' activation key of the virtual port driver
        Dim Resp As Integer

        ''''''''''''''''''''''''''''''''''' Minimal init '''''''''''''''''''''''''''''''''''''
        Dim myPort() As String                                       ' For Com Scan GPS
        ' The combo box lists the ports present at start; its text is set to the defaults before
        ' ReadCfg may select a saved index.
        myPort = IO.Ports.SerialPort.GetPortNames()                  ' For Com Scan GPS
        For Each s As String In myPort
            toolStripComboBox1.Items.Add(s)
        Next
        toolStripComboBox1.Text = MainPortName
        toolStripComboBox2.Text = MainPortSpeed.ToString

        '''''''''''''''''''''''''''''''''''' W/ License Code '''''''''''''''''''''''''''''''''
        Eept = "<VSPE_ACTIVATION_KEY_X86>"

        ' The activation key is chosen by operating system bitness before being passed to the
        ' driver.
        If Environment.Is64BitOperatingSystem Then
            Eept = "<VSPE_ACTIVATION_KEY_X64>"
        End If
        Resp = vsp.vspe_activate(Eept)

        '********************************* Check program update *****************************
        Dim FormVers As New Threading.Thread(AddressOf TestVersion)
        FormVers.Priority = Threading.ThreadPriority.Lowest
        FormVers.Start()
        ' ReadCfg runs before the simulated connect click, so the saved port, speed and IsTcp
        ' choice are the ones used.
        ReadCfg()
        toolStripButton2.Image = imageList1.Images(2)
        System.Windows.Forms.Application.DoEvents()
        ' Connects at start-up as if the user had clicked, then opens the InfoGNSS window.
        ToolStripButton2Click(Me, Nothing)
        ToolStripButton3Click(Me, Nothing)
    End Sub

#Region "ToolStripButtonsmethods"

    Public Sub ToolStripButton1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The button stays enabled, so several SerialFrm windows can be open; UsedCom is set only
        ' while the main port is open.
        Dim uns As New SerialFrm
        If serialPort1.IsOpen Then uns.UsedCom = serialPort1.PortName
        uns.MdiParent = Me
        uns.Show()
    End Sub

    Public Sub ToolStripButton3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The button stays disabled until GpStatClosed runs, so this button opens one InfoGNSS
        ' window at a time.
        GpStat = New InfoGNSS
        AddHandler GpStat.FormClosed, AddressOf GpStatClosed
        GpStat.MdiParent = Me
        GpStat.Href = Href
        GpStat.Hunit = Hunits
        GpStat.Aoffset = Aoffset
        GpStat.Show()
        toolStripButton3.Enabled = False
    End Sub

    Public Sub ToolStripButton4Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A virtual port is created only when serialPort2 isn't already open.
        If Not serialPort2.IsOpen Then
            If Not CreateVport("1") Then
                MsgBox("Unable to create virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            End If
        Else
            MsgBox("Vitual Port already exist !", MsgBoxStyle.Information, "BRIRARIA GNSS Tools")
        End If
    End Sub

    Public Sub ToolStripButton5Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Term = New Terminal
        ' Commands typed in the Terminal arrive through Ssend and are written to the receiver by
        ' SendRequest.
        AddHandler Term.Ssend, AddressOf SendRequest
        AddHandler Term.FormClosed, AddressOf Termclosed
        Term.MdiParent = Me
        Term.Show()
        toolStripButton5.Enabled = False
    End Sub

    Public Sub ToolStripButton6Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only one NtripDip exists at a time; TcpConClosed clears the field again.
        If TcpCon Is Nothing Then
            TcpCon = New NtripDip
            TcpCon.NtripGGA = GGA
            AddHandler TcpCon.FormClosed, AddressOf TcpConClosed
            AddHandler TcpCon.ToSend, AddressOf TcpDtaSend
            AddHandler TcpCon.Newtable, AddressOf NtriptabRec
            TcpCon.MdiParent = Me
            TcpCon.Show()
            toolStripButton6.Enabled = False
            ' With Autoconn set, the UI thread sleeps five seconds before pressing the window's
            ' connect button.
            If TcpCon.Autoconn Then
                Thread.Sleep(5000)
                TcpCon.Button4Click(Me, e)
            End If
        End If
    End Sub

    Public Sub ToolStripButton8Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Abt = New About
        Abt.MdiParent = Me
        Abt.MapVersion = "4.9.3.4"
        AddHandler Abt.FormClosed, AddressOf AbtClose
        Abt.Show()
    End Sub

    Public Sub ToolStripButton7Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Map receives the last GGA only if one has already arrived; later ones reach it from
        ' SerDataArrTest.
        Mapw = New Map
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

    Public Sub ToolStripButton9Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Alerte = New Alarm
        AddHandler Alerte.FormClosed, AddressOf AlarmClosed
        Alerte.MdiParent = Me
        Alerte.Show()
        toolStripButton9.Enabled = False
    End Sub

    Public Sub ToolStripButton10Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Current values are copied in; ParamClosed copies them back unless the window was
        ' cancelled.
        Param = New Parameters
        Param.MdiParent = Me
        Param.Href = Href
        Param.Hunits = Hunits
        Param.Aoffset = Aoffset
        Param.IsTCP = IsTcp
        AddHandler Param.FormClosed, AddressOf ParamClosed
        toolStripButton10.Enabled = False
        Param.MdiParent = Me
        Param.Show()
    End Sub

    Public Sub ToolStripButton11Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' No close handler is attached and the button stays enabled, so each click opens another
        ' IAccess window.
        Ie = New IAccess
        Ie.MdiParent = Me
        Ie.Show()
    End Sub

#End Region

#Region "MenuStripMethods"

    '''''''ExitToolStrip MenuItem'''''''
    Private Sub ExitToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Exit raises FormClosing, which can still cancel the shutdown.
        System.Windows.Forms.Application.Exit()
    End Sub

#End Region

    Private Sub MainFormFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Shutdown is refused while NtripDip is open, so its connection is closed from its own
        ' window first.
        If TcpCon IsNot Nothing Then
            MsgBox("Please close Differential windows before exit.", MsgBoxStyle.Information, "Briraria GNSS Tools")
            e.Cancel = True
            Exit Sub
        End If
        ' The blink timer stops first, then the receiver port, the virtual port and the server are
        ' closed. WriteCfg comes last, so it records whether the Alarm window was still open.
        timer1.Enabled = False
        Thread.Sleep(200)
        If serialPort1.IsOpen Then CloseSerial()
        Thread.Sleep(200)
        If serialPort2.IsOpen Then
            serialPort2.DiscardInBuffer()
            serialPort2.DiscardOutBuffer()
            CloseVport()
        End If
        If TcpServ IsNot Nothing Then TcpServ.StopServer()
        WriteCfg()
    End Sub
    ''' <summary> 
    ''' ---------------------Serial/TCP/IP ToolStrip methods--------------------------------------------------------
    ''' TcpServ.StartListen() : Not used direct, but after ToolStripButton2Click -> NtripDip.ButtonClickListen
    ''' Start while receiving string function ToolStripButton2Click -> OpenSerial -> SerialPort1DataReceived
    '''                       -> new thread  SerDataArrTest -> NtripDip.Ntripreader
    ''' TcpDtaSend() : method called by Ntripdip form -> NtripDip.NTRIPcourse
    ''' SerialPort1PinChanged() : Handle lost serial port with Bluetooth or usb adaptor
    ''' </summary>
    Sub ToolStripButton2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The text box content is the connection state: the exact word "Connected" selects the
        ' disconnect branch, so changing that text changes the toggle.
        If toolStripTextBox1.Text <> "Connected" Then ' connect
            If toolStripComboBox1.Text = "" Then
                Exit Sub
            End If
            If toolStripComboBox2.Text = "" Then
                Exit Sub
            End If
            ' ManOpen True shows an error box when opening fails, and the connect ends there.
            If Not OpenSerial(True) Then Exit Sub
            ' Translate bluetooth code to Com label
            Dim myPort() As String = Nothing
            Dim Esc As String
            Try
                ' A WMI or registry failure leaves myPort as Nothing, and the connect goes on.
                myPort = GetBluetoothPort()
            Catch
            End Try
            If myPort IsNot Nothing Then
                For Each s As String In myPort
                    Esc = s
                    Esc = UCase(Esc)
                Next
            End If
            '
            toolStripTextBox1.Text = "Connected"
            toolStripButton2.Image = imageList1.Images(3)
            '''''If IsTcp and Tcpon/port then start Tcpserver
            If Not IsTcp Then
                ' In virtual-port mode, a remembered port name is reopened first; if that fails,
                ' the name is cleared and a new port is created.
                If Not serialPort2.IsOpen Then
                    If VirtualCom <> "" Then
                        Try
                            serialPort2.Open()
                        Catch
                            VirtualCom = ""
                            If Not CreateVport("1") Then MsgBox("Unable to open Virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                        End Try
                    Else
                        If Not CreateVport("1") Then MsgBox("Unable to open Virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                    End If
                End If
            Else
                ' In TCP mode the server is created once per connection and listens on TcpPort
                ' until the disconnect branch stops it.
                If TcpServ Is Nothing Then
                    TcpServ = New TcpServ
                    TcpServ.PortToListen = TcpPort
                    If Not TcpServ.StartListen Then
                        MsgBox("Unable to start TCP/IP Server !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                    Else
                        toolStripStatusLabel3.Text = "TcpServer on 127.0.0.1 Port : " + TcpPort.ToString
                    End If
                End If
            End If

            ' Port, speed and virtual-port controls are locked while connected, because OpenSerial
            ' reads MainPortName and MainPortSpeed only when opening.
            toolStripComboBox1.Enabled = False
            toolStripComboBox2.Enabled = False
            toolStripButton4.Enabled = False
            Application.DoEvents()
            ToolStripButton6Click(Me, e)
            Application.DoEvents()
        Else ' disconnect
            ' The watchdog timer is stopped first so Timer2Tick can't reopen the port while it is
            ' being closed.
            timer2.Enabled = False
            If TcpCon IsNot Nothing Then
                TcpCon.CloseNtrip()
            End If
            toolStripTextBox1.Text = "Not Connected"
            toolStripButton2.Image = imageList1.Images(2)
            If IsTcp Then
                TcpServ.StopServer()
                TcpServ = Nothing
                toolStripStatusLabel3.Text = ""
            Else
                CloseVport()
            End If
            CloseSerial()
            toolStripButton4.Enabled = True
            toolStripComboBox1.Enabled = True
            toolStripComboBox2.Enabled = True
            If VirtualCom = "" Then toolStripStatusLabel3.Text = ""
        End If
    End Sub

    Private Function OpenSerial(ByVal ManOpen As Boolean) As Boolean
        ' The port is closed before configuration, since settings such as PortName can't be
        ' changed on an open port.
        If serialPort1.IsOpen Then serialPort1.Close()

        '''' Init serial port1
        serialPort1.ReadBufferSize = 4096
        ' TcpDtaSend relies on this write buffer size to drop correction blocks of 4096 bytes or
        ' more.
        serialPort1.WriteBufferSize = 4096
        ' DataReceived fires once at least 20 bytes are waiting, not per byte. Mono has neither this
        ' nor DiscardNull, and never raises DataReceived or PinChanged (see PollSerial).
        Try
            serialPort1.ReceivedBytesThreshold = 20
        Catch
        End Try
        serialPort1.PortName = MainPortName
        serialPort1.BaudRate = MainPortSpeed
        serialPort1.StopBits = StopBits.One
        serialPort1.DataBits = 8
        serialPort1.ReadTimeout = 2000
        serialPort1.WriteTimeout = 2000
        ' XOnXOff flow control is applied to the receiver link; CloseSerial sets it back to None
        ' before closing.
        serialPort1.Handshake = Handshake.XOnXOff
        Try
            serialPort1.DiscardNull = True
        Catch
        End Try

        ''' Event handlers
        AddHandler serialPort1.DataReceived, AddressOf SerialPort1DataReceived ' required for string handle
        ' These handlers are added on each successful open and removed by CloseSerial, so opens
        ' and closes must stay paired or sentences would be handled twice.
        AddHandler serialPort1.PinChanged, AddressOf SerialPort1PinChanged 'Handle on BT disconnection

        ' Open serial port
        Try
            serialPort1.Open()
        Catch ex As Exception
            ' The handlers go with the failed open, so the next connect doesn't add them twice.
            RemoveHandler serialPort1.DataReceived, AddressOf SerialPort1DataReceived
            RemoveHandler serialPort1.PinChanged, AddressOf SerialPort1PinChanged
            If ManOpen Then MsgBox("Can't open Serial port" & vbCrLf & "Pls check & retry", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            Return False
        End Try
        '' Activate serial port
        serialPort1.RtsEnable = True
        serialPort1.DtrEnable = True
        ' The line is held in break for about two byte times: at 38400 baud, 11000/38400 ≈ 0.29
        ' plus 2 gives a 2 ms sleep; at 4800 baud, 2.29 plus 2 gives 4 ms.
        serialPort1.BreakState = True
        Thread.Sleep(CInt((11000 / serialPort1.BaudRate) + 2)) ' Approximatly 2 bytes
        serialPort1.BreakState = False
        ' Resetting SerialWatcher on every successful open keeps Timer2Tick from firing again
        ' right after a reopen.
        SerialWatcher = Now()
        ' A Mono runtime is detected by its Mono.Runtime type; the polling thread is a background
        ' thread so it can't keep the process alive.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim poll As New Thread(AddressOf PollSerial)
            poll.IsBackground = True
            poll.Start()
        End If
        Return True
    End Function

    ''' Where DataReceived and PinChanged are never raised (Mono), waiting bytes and a change of
    ''' carrier are handed to their handlers from a background thread until the port closes.
    Private Sub PollSerial()
        Try
            ' The starting carrier state is recorded so that only a change calls
            ' SerialPort1PinChanged, not every pass.
            Dim Cd As Boolean = serialPort1.CDHolding
            While serialPort1.IsOpen
                If serialPort1.CDHolding <> Cd Then
                    Cd = Not Cd
                    SerialPort1PinChanged(serialPort1, Nothing)
                End If
                ' The handler is called with Nothing as its event arguments; neither handler reads
                ' them. Any exception, for example from a vanished port, ends polling.
                If serialPort1.BytesToRead > 0 Then SerialPort1DataReceived(serialPort1, Nothing)
                Thread.Sleep(50)
            End While
        Catch
        End Try
    End Sub

    Private Function CloseSerial() As Boolean
        ' Handlers come off first so no data or pin events arrive while the port is shutting down.
        RemoveHandler serialPort1.DataReceived, AddressOf SerialPort1DataReceived
        RemoveHandler serialPort1.PinChanged, AddressOf SerialPort1PinChanged
        ' A port whose device or link is gone refuses its settings; it is closed all the same.
        Try
            serialPort1.Handshake = Handshake.None
        Catch
        End Try
        ' Pending UI messages, including queued SerDataArrTest calls, are processed, and the
        ' caller then waits one second before the port is closed.
        System.Windows.Forms.Application.DoEvents()
        Thread.Sleep(1000)
        If serialPort1.IsOpen Then serialPort1.Close()
        Return True
    End Function

    ''' <summary>
    ''' Use String method to read serial port
    ''' </summary>
    Private Delegate Sub DpData(ByVal buffer As String)
    ''' <summary>
    ''' Runs on a worker thread for each batch of received bytes; it only assembles lines and hands
    ''' complete ones to the UI thread.
    ''' </summary>
    Private Sub SerialPort1DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        ' Rdta keeps an unfinished line between calls, so a sentence split across two reads is
        ' rebuilt.
        Static Rdta As String
        Try
            Rdta = Rdta + serialPort1.ReadExisting
        Catch
            Exit Sub
        End Try
        ' Splitting on LF leaves each complete line with its CR, and the last piece is the
        ' unfinished remainder. For example, "$GPGGA,...*68" CR LF "$GPVTG,12" gives two pieces:
        ' Take(1) sends the first, and the second stays in Rdta.
        If Rdta.Contains(vbCrLf) Then
            Dim RdtaA() As String = Split(Rdta, vbLf)
            For Each ash As String In RdtaA.Take(UBound(RdtaA))
                ' Pieces without a "$" or without a CR, such as line noise, are dropped.
                If ash.Contains("$") And ash.Contains(vbCr) Then
                    Try
                        ' BeginInvoke moves the sentence to the UI thread, because SerDataArrTest
                        ' updates controls and child forms.
                        Me.BeginInvoke(New DpData(AddressOf SerDataArrTest), ash)
                    Catch
                    End Try
                End If
            Next
            Rdta = RdtaA(UBound(RdtaA))
        Else
            ' Without any CRLF, text past 4096 characters is thrown away so the buffer can't grow
            ' without bound.
            If Rdta.Length > 4096 Then Rdta = ""
        End If
    End Sub

    ''' <summary>
    ''' Trait Nmea buffer
    ''' </summary>
    Private Sub SerDataArrTest(ByVal Buffer As String)
        ' Tab is used only to read the sentence type from its first field.
        Dim Tab() As String = Buffer.Split(",")
        ' NmeaBuff gathers every sentence since the last GGA and is handed to the Terminal as one
        ' block when the next GGA arrives.
        Static NmeaBuff As String = ""
        ''''Required for Ntrip Nmea: last line end with *xx\r\n 
        ' else waiting for next ,which we do not receive !!! not yet treated
        SerialWatcher = Now()
        ' The trailing CR kept by SerialPort1DataReceived is removed here; CRLF is added back for
        ' each forwarded copy.
        Buffer = Buffer.Remove(Buffer.Length - 1)
        NmeaBuff += Buffer + vbCrLf
        '''Send to virtual port
        If serialPort2.IsOpen Then
            Try
                serialPort2.Write(Buffer + vbCrLf)
            Catch
            End Try
        End If
        If IsTcp Then
            Try
                TcpServ.SendData(Buffer + vbCrLf)
            Catch
            End Try
        End If

        ''' Trait Nmea : GGA for reference related commands and Ntrip course
        '$GPGGA,191323.50,4748.904235,N,00230.350103,E,1,04,16.1,90.4328,M,51.2811,M,,*68
        '$GPGST,161049.50,0.878,0.767,,,,0.990,0.292*5A
        '$GPVTG,200.89,T,,M,0.03,N,0.06,K*41
        ' The sentence type follows the two-letter talker ($GP, $GN, $GL...).
        Select Case Mid(Tab(0), 4)
            Case "GGA" ' Buffer = GGA
                GGA = Buffer
                If TcpCon IsNot Nothing Then TcpCon.NtripGGA = GGA
                If Alerte IsNot Nothing Then Alerte.Gga = GGA
                If Mapw IsNot Nothing Then Mapw.GGA = GGA
                If Term IsNot Nothing Then Term.Nmea = NmeaBuff
                NmeaBuff = ""
                ' A GGA switches the status icon to image 1, and Timer1Tick sets it back to image
                ' 0, which makes a fix indicator blink.
                toolStripStatusLabel1.Image = imageList1.Images(1)
            Case "VTG"
                Vtg = Buffer
                If Mapw IsNot Nothing Then Mapw.VTG = Vtg
            Case "GST"
                Gst = Buffer
                If Alerte IsNot Nothing Then Alerte.Gst = Gst
                If Mapw IsNot Nothing Then Mapw.GST = Gst
        End Select


        '''send nmea to GpStat and Terminal Text
        If GpStat IsNot Nothing Then GpStat.Nmea = Buffer

    End Sub
    Private Sub SerialPort1PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs)
        Dim SerConnected As Boolean = False
        Dim Result As MsgBoxResult
        Try
            ' If the carrier state can't be read, for example because the port is gone, the event
            ' is ignored.
            SerConnected = serialPort1.CDHolding
        Catch
            Exit Sub
        End Try

        ' A dropped carrier detect line is taken as a lost link, and the user chooses between
        ' closing and reopening.
        If Not SerConnected Then
            Result = MsgBox("BlueTooth connection lost !" & vbCrLf & "try reconnect ?", MsgBoxStyle.RetryCancel, "")
            If Result = MsgBoxResult.Cancel Then
                CloseSerial()
            Else
                Try
                    'Try reopen port
                    CloseSerial()
                    ' The reopen is queued on the UI thread with BeginInvoke, so ReopenPort1 can
                    ' safely touch controls.
                    Me.BeginInvoke(New ReopenSerial(AddressOf ReopenPort1))
                Catch
                End Try
            End If
        End If
    End Sub

    Private Sub ReopenPort1()
        Dim Esd As Integer = 0
        ' Up to four attempts are made; each one closes (with its one-second wait) and then
        ' reopens without an error box.
        While Not serialPort1.IsOpen And Esd < 4
            Esd += 1
            CloseSerial()
            System.Windows.Forms.Application.DoEvents()
            OpenSerial(False)
            System.Windows.Forms.Application.DoEvents()
        End While
        If Not serialPort1.IsOpen Then
            Dim unms As New Message
            unms.Msg = "Can't re-open serial port !" & vbCrLf & "Attempt=" + Esd.ToString
            unms.Show()
            System.Windows.Forms.Application.DoEvents()
            ' The connection text still reads "Connected", so this call takes the disconnect
            ' branch and resets the interface.
            ToolStripButton2Click(Nothing, Nothing)
        Else
            '''reconnect tcp server if started
            If TcpCon IsNot Nothing AndAlso TcpCon.Autoconn Then
                Thread.Sleep(5000)
                TcpCon.Button4Click(Me, Nothing)
            End If
        End If
    End Sub

    Private Sub Timer2Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static WtchDogOut As Boolean = False ' Not yet write
        Static Nbrexp As Integer
        Dim elapsed As Long
        ' DateDiff counts whole seconds, so elapsed > 5 needs at least six seconds without a
        ' sentence.
        elapsed = DateDiff("s", SerialWatcher, Now())
        If elapsed > 5 And WtchDogOut = False Then
            ' reset port'
            Nbrexp += 1
            CloseSerial()
            ' The UI thread sleeps ten seconds between the close and the reopen.
            System.Threading.Thread.Sleep(10000)
            If Not OpenSerial(False) Then
                Dim unms As New Message
                unms.Msg = "Can't re-open serial port !" & vbCrLf & "Attempt=" + Nbrexp.ToString
                unms.Show()
            Else
                Nbrexp = 0
            End If
        End If
        ' On the sixth failed reopen the watchdog stops itself and the simulated button click
        ' disconnects everything.
        If Nbrexp > 5 Then
            '''' Close & Enforce clear connection interface
            timer2.Enabled = False
            ToolStripButton2Click(Nothing, Nothing)
            Nbrexp = 0
        End If
    End Sub

    Private Sub Timer1Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Puts the status icon back to image 0 after SerDataArrTest has lit it on a GGA.
        toolStripStatusLabel1.Image = imageList1.Images(0)
    End Sub
    ''' More general method use to send data to the GPS module like commande use in the Terminal Form
    ''' and Receiver Form
    Private Sub SendRequest(ByVal ToSend As String)
        ' Nothing is sent while the port is closed, and write errors are ignored.
        If serialPort1.IsOpen Then
            Try
                serialPort1.Write(ToSend)
            Catch
            End Try
        End If
    End Sub
    ''' Close and set to nothing Terminal form 
    Private Sub Termclosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Term.Dispose()
        Term = Nothing
        toolStripButton5.Enabled = True
    End Sub

    Private Sub TcpConClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TcpConClosed is NtripDip's only cleanup path; clearing the field also lets the main
        ' window close.
        TcpCon.Dispose()
        TcpCon = Nothing
        toolStripButton6.Enabled = True
    End Sub
    Private Sub TcpDtaSend(ByVal Tsend As Byte())
        ' Blocks as large as the write buffer or larger are not sent.
        If serialPort1.IsOpen And Tsend.Length < serialPort1.WriteBufferSize Then
            Try
                ' Unsent earlier bytes are discarded so the newest correction block goes out
                ' first. DTR is low during the write and for 100 ms after it.
                serialPort1.DiscardOutBuffer()
                serialPort1.DtrEnable = False
                serialPort1.Write(Tsend, 0, Tsend.Length)
                Thread.Sleep(100)
                serialPort1.DtrEnable = True
            Catch ex As Exception
                ' Break data flow, while base sends data faster than module can manage to send to avoid lags in receiving data
                CloseSerial()
            End Try
        End If
    End Sub

    Private Sub GpStatClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GpStat.Dispose()
        GpStat = Nothing
        toolStripButton3.Enabled = True
    End Sub

    Private Sub NtriptabRec(ByVal table As String)
        ' The NTRIP source table is passed on only if the map window is open.
        If Mapw IsNot Nothing Then Mapw.NtripTable = table
    End Sub

    Private Sub AbtClose(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Abt.Dispose()
        Abt = Nothing
    End Sub

    Private Sub MapWclose(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Mapw.Dispose()
        Mapw = Nothing
        toolStripButton7.Enabled = True
    End Sub

    Private Sub ParamClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Settings are taken back only if the window was not cancelled. The output mode is
        ' switched only when IsTCP actually changed.
        If Not Param.ClosedOnCancel Then
            Href = Param.Href
            Hunits = Param.Hunits
            Aoffset = Param.Aoffset
            If IsTcp <> Param.IsTCP Then
                If Not Param.IsTCP Then
                    OpenVirtualPort()
                Else
                    OpenTcpServ()
                End If
            End If
            IsTcp = Param.IsTCP
        End If
        ' Open InfoGNSS and Map windows are refreshed with the current settings, which stay
        ' unchanged after a cancel.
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

    Private Sub AlarmClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Alerte.Dispose()
        Alerte = Nothing
        toolStripButton9.Enabled = True
    End Sub

#Region "Config file"

    Private Sub ReadCfg()
        ' The file sits beside the executable, one value per line, in the same order WriteCfg
        ' writes them.
        Dim Cfile As String = Application.StartupPath & "\BRIRARIA.ini"
        Dim e As EventArgs = Nothing
        If Not IO.File.Exists(Cfile) Then Exit Sub
        Dim Sreader As New StreamReader(Cfile)
        Try ''' Esc exception if no connected com
            ' Lines are read in order: port index, speed index, Hunits, Href, Aoffset, alarm flag,
            ' IsTcp, TcpPort. The first bad line stops reading, and later values keep their
            ' defaults.
            toolStripComboBox1.SelectedIndex = CInt(Sreader.ReadLine())
            toolStripComboBox2.SelectedIndex = CInt(Sreader.ReadLine())
            Hunits = CDbl(Sreader.ReadLine())
            Href = Sreader.ReadLine()
            Aoffset = CDbl(Sreader.ReadLine())
            ' The Alarm window is reopened if it was open at the last exit.
            If CBool(Sreader.ReadLine()) Then ToolStripButton9Click(Me, e)
            IsTcp = CBool(Sreader.ReadLine())
            TcpPort = CInt(Sreader.ReadLine())
        Catch
        End Try
        Sreader.Close()
        Sreader.Dispose()
    End Sub

    Private Sub WriteCfg()
        Dim Foutfile As String = Application.StartupPath & "\BRIRARIA.ini"
        ' The file is rewritten in full on every exit.
        Dim Fout As New StreamWriter(Foutfile)
        Fout.WriteLine(toolStripComboBox1.SelectedIndex.ToString)
        Fout.WriteLine(toolStripComboBox2.SelectedIndex.ToString)
        Fout.WriteLine(Hunits.ToString)
        Fout.WriteLine(Href)
        ' Aoffset is written with the current culture, matching the CDbl that reads it back in
        ' ReadCfg.
        Fout.WriteLine(Aoffset)
        If Alerte IsNot Nothing Then
            Fout.WriteLine(True)
        Else
            Fout.WriteLine(False)
        End If
        Fout.WriteLine(IsTcp.ToString)
        Fout.WriteLine(TcpPort.ToString)
        Fout.Close()
        Fout.Dispose()
    End Sub

#End Region
    Private Function CreateVport(ByVal Bnum As String) As Boolean
        ''' Take the first COM number not in port list
        Dim deviceParams As String
        ' The lowest COM number not in use is chosen: with COM1, COM2 and COM4 present, i becomes
        ' 3 and deviceParams becomes "3;0".
        Dim portNames As String() = System.IO.Ports.SerialPort.GetPortNames()
        Dim i As Integer = 1
        While Array.IndexOf(portNames, "COM" + i.ToString) <> -1
            i += 1
        End While
        Dim Resp As Integer
        deviceParams = i.ToString + ";0"
        Try
            ' The driver is initialized, emulation is stopped and devices are destroyed before the
            ' Connector device is created and emulation started again.
            Resp = vsp.vspe_initialize()
            Resp = vsp.vspe_stopEmulation()
            Resp = vsp.vspe_destroyAllDevices()
            Resp = vsp.vspe_createDevice("Connector", deviceParams)
            Resp = vsp.vspe_startEmulation()
            MsgBox("Virtual COM" + i.ToString + " Created", MsgBoxStyle.Information, "BRIRARIA GNSS Tools")
            serialPort2.PortName = "COM" + i.ToString
            ' Short timeouts keep forwarding writes in SerDataArrTest from stalling the UI thread.
            serialPort2.WriteTimeout = 10
            serialPort2.ReadTimeout = 10
            serialPort2.Open()

        Catch ex As Exception
            ' Any driver or open failure shows the exception text, leaves VirtualCom unchanged and
            ' returns False.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            Return False
        End Try
        toolStripStatusLabel3.Text = "Virtual port on : " + serialPort2.PortName
        VirtualCom = serialPort2.PortName
        Return True
    End Function

    Private Function CloseVport() As Boolean
        ' VirtualCom is cleared first, so the next connect creates a new port even if this close
        ' fails.
        VirtualCom = ""
        Try
            serialPort2.DiscardOutBuffer()
            serialPort2.DiscardInBuffer()
            serialPort2.Close()
            System.Windows.Forms.Application.DoEvents()
            vsp.vspe_stopEmulation()
            vsp.vspe_destroyAllDevices()
        Catch ex As Exception
            Return False
        End Try
        toolStripStatusLabel3.Text = "Virtual port on : N/A"
        Return True
    End Function
#End Region

    Public Sub MainFormResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs on the background thread started in MainFormLoad; any network or parse failure ends it
    ''' silently.
    ''' </summary>
    Private Sub TestVersion()
        Dim Vers() As String

        Dim Response As HttpWebResponse = Nothing
        Dim Reader As IO.StreamReader = Nothing
        Dim Sversion As String = "Not available"
        Dim pos2 As Integer
        Dim pos1 As Integer
        Dim Answr As MsgBoxResult
        Dim ThisVer() As String

        Dim adresse As String = "http://updates.example/ToolsVersion.php"
        Try
            Dim Request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(adresse)
            Response = Request.GetResponse
            Reader = New IO.StreamReader(Response.GetResponseStream)
            Sversion = Reader.ReadToEnd()
            ' The version is the text from after "Version=" up to the next LF. For example,
            ' "Version=4.10.2" LF gives "4.10.2" and Vers = {"4","10","2"}; with no LF, Substring
            ' throws and the check ends.
            pos2 = Sversion.IndexOf("Version=") + 8
            pos1 = Sversion.IndexOf(ChrW(10), pos2)
            Sversion = Sversion.Substring(pos2, pos1 - pos2)
            Vers = Sversion.Split(".")
        Catch ex As Exception
            Exit Sub
        Finally
            If Response IsNot Nothing Then Response.Close()
            If Reader IsNot Nothing Then Reader.Close()
        End Try

        ThisVer = Application.ProductVersion.Split(".")
        Answr = MsgBoxResult.Cancel
        ' Prompts when the remote major part is greater than the local one, or equal with a greater
        ' minor part. A version that can't be compared ends the check.
        Try
            ' Only the first two parts are compared numerically: local 4.9 against remote 4.10
            ' prompts, because 10 > 9 with equal majors.
            If CInt(Vers(0)) > CInt(ThisVer(0)) OrElse (CInt(Vers(0)) = CInt(ThisVer(0)) AndAlso CInt(Vers(1)) > CInt(ThisVer(1))) Then Answr = MsgBox("New version available !" & vbCrLf & "Go now on BRIRARIA website for download ?", MsgBoxStyle.OkCancel, "BrirariaGNSS")
        Catch
            Exit Sub
        End Try
        If Answr = MsgBoxResult.Ok Then
            ' The download page opens in the default handler only if the user answers OK.
            Process.Start("http://downloads.example/download-app-soft/")
        End If
    End Sub

    ''' <summary>
    ''' Function to access the Bluetooth port
    ''' Return an array of com string
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBluetoothPort() As String()
        ' The regex pulls the "COMn" label out of a device name, for example "... (COM5)" gives
        ' "COM5".
        Dim PortNameDevicid As Regex = New Regex("(COM\d+)")
        Dim comPorts As List(Of String) = New List(Of String)()
        Dim deviceId As String, deviceName As String, deviceCo As String
        Dim devicePort As String
        Dim mcName As Match
        ' Each Plug and Play device is read; missing properties leave its fields empty, and the
        ' device is skipped.
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_PnPEntity")
        For Each o As ManagementObject In searcher.Get()
            deviceName = ""
            devicePort = ""
            deviceCo = ""
            Try
                deviceName = TryCast(o("Name"), String)
                devicePort = TryCast(o("DeviceID"), String)
                deviceCo = TryCast(o("ClassGuid"), String)
            Catch
            End Try
            If deviceCo <> "" AndAlso devicePort <> "" Then
                ' Only devices of this one setup class whose DeviceID has more than four "&"
                ' fields are considered.
                If String.Equals(deviceCo, "{4d36e978-e325-11ce-bfc1-08002be10318}", StringComparison.InvariantCulture) Then
                    Dim bdid() As String = devicePort.Split("&")
                    If bdid.Length > 4 Then
                        ' The fifth field's part before "_" is taken as the hexadecimal device id:
                        ' "A&B&C&D&1A2B_C" gives "1A2B". A non-hex id throws out to the caller's
                        ' Try.
                        Dim pid() As String = bdid(4).Split("_")
                        deviceId = pid(0)
                        mcName = PortNameDevicid.Match(deviceName)
                        deviceName = ""
                        If mcName.Success Then deviceName = mcName.Groups(1).ToString
                        ' A zero id is skipped; other ids become entries of the form "registry
                        ' name, id, (COMn)".
                        If Convert.ToUInt64(deviceId, 16) > 0 Then
                            Dim c As String = GetBluetoothRegistryName(deviceId)
                            comPorts.Add(String.Format("{0} {1} ({2})", c, deviceId, deviceName))
                        End If
                    End If
                End If
            End If
        Next
        Return comPorts.ToArray()
    End Function
    Private Function GetBluetoothRegistryName(ByVal address As String) As String
        Dim bluetoothName As String = ""
        Dim bluetoothBasePath As String = "SYSTEM\CurrentControlSet\Services\BTHPORT\Parameters\Devices"
        Dim devicePath As String = String.Format("{0}\{1}", bluetoothBasePath, address)
        ' The device's Name value is read as bytes and decoded with the system default code page;
        ' a missing key or a non-byte value returns "".
        Using device As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey(devicePath)
            If device IsNot Nothing Then
                Dim name As Object = device.GetValue("Name")
                Dim byteArray As Byte() = TryCast(name, Byte())

                If byteArray IsNot Nothing Then
                    bluetoothName = System.Text.Encoding.Default.GetString(byteArray)
                End If
            End If
        End Using

        Return bluetoothName
    End Function

    Private Sub GetBt()
        Try

            ' Shows a message box with each serial port name that WMI reports; a
            ' ManagementException shows one error box instead.
            Dim searcher As New ManagementObjectSearcher("root\cimv2",
             "SELECT * FROM Win32_SerialPort")

            For Each queryObj As ManagementObject In searcher.Get()
                MsgBox(queryObj("Name"))

            Next

        Catch err As ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " & err.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Allow to get the com port selection
    ''' </summary>
    Public Sub ToolStripComboBox1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The selected port name is used at the next OpenSerial.
        MainPortName = toolStripComboBox1.Text
    End Sub
    Public Sub ToolStripComboBox2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The text converts implicitly to an integer; non-numeric text throws, the error is
            ' ignored and the previous speed is kept.
            MainPortSpeed = toolStripComboBox2.Text
        Catch
        End Try
    End Sub
    Public Sub ToolStripComboBox1TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            MainPortName = toolStripComboBox1.Text
        Catch
        End Try
    End Sub
    Public Sub ToolStripComboBox2TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            MainPortSpeed = toolStripComboBox2.Text
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Open Virtual port, No test on param form now (7 8 2017)
    ''' </summary>
    Private Sub OpenVirtualPort()
        ' Switching to virtual-port mode stops a listening TCP server first, then reopens or
        ' creates the virtual port as the connect path does.
        If TcpServ IsNot Nothing AndAlso TcpServ.IsListen Then TcpServ.StopServer()
        If Not serialPort2.IsOpen Then
            If VirtualCom <> "" Then
                Try
                    serialPort2.Open()
                Catch
                    VirtualCom = ""
                    If Not CreateVport("1") Then MsgBox("Unable to open Virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
                End Try
            Else
                If Not CreateVport("1") Then MsgBox("Unable to open Virtual port !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
            End If
        End If
    End Sub

    Private Sub OpenTcpServ()
        ' Switching to TCP mode closes the virtual port first. An existing server is reused with
        ' its own port; only a new one takes TcpPort.
        If serialPort2.IsOpen Then CloseVport()
        If TcpServ Is Nothing Then
            TcpServ = New TcpServ
            TcpServ.PortToListen = TcpPort
        End If
        If Not TcpServ.StartListen Then
            MsgBox("Unable to start TCP/IP Server !", MsgBoxStyle.Critical, "BRIRARIA GNSS Tools")
        Else
            toolStripStatusLabel3.Text = "TcpServer on 127.0.0.1 Port : " + TcpPort.ToString
        End If
    End Sub

    ''' <summary>
    ''' Used with BeginInvoke in SerialPort1PinChanged to run ReopenPort1 on the UI thread.
    ''' </summary>
    Private Delegate Sub ReopenSerial()
End Class
