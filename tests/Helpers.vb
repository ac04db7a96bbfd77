' Test helpers: one UI thread for every window, a watcher that closes message boxes and keeps
' their text, private members by reflection, and the receiver stand-in on a pty.
Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Private Host As Control
    Private ReadOnly Seen As New HashSet(Of Form)
    ' Text of every message box the watcher closed, oldest first.
    Public ReadOnly Boxes As New List(Of String)
    Private Watcher As Threading.Timer

    Private Sub Start()
        If Host IsNot Nothing Then Exit Sub
        Dim ready As New ManualResetEvent(False)
        Dim loopThread As New Thread(Sub()
                                         Dim c As New Control
                                         c.CreateControl()
                                         Host = c
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
        loopThread.IsBackground = True
        loopThread.SetApartmentState(ApartmentState.STA)
        loopThread.Start()
        ready.WaitOne()
        Watcher = New Threading.Timer(AddressOf CloseBoxes, Nothing, 200, 200)
    End Sub

    ' Closes every open message box (its answer is Cancel where it has one) and keeps its text.
    Private Sub CloseBoxes(ByVal state As Object)
        Dim forms() As Form
        Try
            forms = Application.OpenForms.Cast(Of Form).ToArray()
        Catch
            Exit Sub
        End Try
        ' Asked again on every tick until it is gone: a close that comes before the box's modal
        ' loop runs is lost.
        For Each f As Form In forms
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                SyncLock Boxes
                    If Seen.Add(f) Then Boxes.Add(CStr(GetField(f, "msgbox_text")))
                End SyncLock
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            End If
        Next
    End Sub

    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Start()
        Return CType(Host.Invoke(f), T)
    End Function

    Public Sub Run(ByVal a As Action)
        Start()
        Host.Invoke(a)
    End Sub

    ' Polls the condition on the UI thread until it holds or the time is up.
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            If Run(condition) Then Return True
            Thread.Sleep(100)
        Loop While Now < limit
        Return False
    End Function

    ' True when a message box holding the text was shown since the count given.
    Public Function BoxSeen(ByVal text As String, Optional ByVal since As Integer = 0, Optional ByVal seconds As Double = 10) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            SyncLock Boxes
                For i As Integer = since To Boxes.Count - 1
                    If Boxes(i).Contains(text) Then Return True
                Next
            End SyncLock
            Thread.Sleep(100)
        Loop While Now < limit
        Return False
    End Function

    Public Function BoxCount() As Integer
        SyncLock Boxes
            Return Boxes.Count
        End SyncLock
    End Function

    Private Function FindField(ByVal t As Type, ByVal name As String) As FieldInfo
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If f IsNot Nothing Then Return f
            t = t.BaseType
        End While
        Throw New MissingFieldException(name)
    End Function

    Public Function GetField(ByVal obj As Object, ByVal name As String) As Object
        Return FindField(obj.GetType(), name).GetValue(obj)
    End Function

    ' Types into a box of a window or control and runs one of its handlers.
    Public Sub Press(ByVal target As Object, ByVal box As String, ByVal text As String, ByVal handler As String)
        Run(Sub()
                CType(GetField(target, box), Control).Text = text
                CallPrivate(target, handler, target, EventArgs.Empty)
            End Sub)
    End Sub

    Public Function CallPrivate(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim m As MethodInfo = obj.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Return m.Invoke(obj, args)
    End Function

    Public ReadOnly Property IniPath As String
        Get
            Return Path.Combine(Application.StartupPath, "BRIRARIA.ini")
        End Get
    End Property

    ' The main window as the program starts it, from the settings given (by default: no port,
    ' 38400, metres, MSL, no offset, no Alarm, virtual port, 51202) and with the DIP/NTRIP window's
    ' settings removed. Load runs; its message boxes are closed.
    Public Function StartMain(ByVal ParamArray ini() As String) As MainForm
        If ini.Length = 0 Then ini = {"-1", "7", "1", "MSL", "0", "False", "False", "51202"}
        File.WriteAllLines(IniPath, ini)
        File.Delete(Path.Combine(Application.StartupPath, "NtripDip.ini"))
        Return Run(Function()
                       Dim f As New MainForm
                       f.Show()
                       Return f
                   End Function)
    End Function

    ' What a user does: types the port's path, picks 38400 and presses the plug button.
    Public Sub Connect(ByVal main As MainForm, ByVal port As String)
        Run(Sub()
                CType(GetField(main, "toolStripComboBox1"), ToolStripComboBox).Text = port
                CType(GetField(main, "toolStripComboBox2"), ToolStripComboBox).Text = "38400"
                main.ToolStripButton2Click(main, EventArgs.Empty)
            End Sub)
    End Sub

    ' Closes the correction window (exit is refused while it is open), then the main window.
    Public Sub CloseMain(ByVal main As MainForm)
        Run(Sub()
                Dim ntrip As Form = CType(GetField(main, "TcpCon"), Form)
                If ntrip IsNot Nothing Then ntrip.Close()
                main.Close()
                main.Dispose()
            End Sub)
    End Sub
End Module

' The receiver stand-in joined by socat to a pty: it sends the lines given once a second, and
' Heard holds what the program wrote to it.
Public Class Receiver
    Implements IDisposable

    Public ReadOnly Port As String
    Private ReadOnly Socat As Process
    Private ReadOnly Written As New Text.StringBuilder

    Public Sub New(ByVal ParamArray lines() As String)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "solroza-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim nmea As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.nmea")
        If lines.Length > 0 Then
            nmea = Path.Combine(dir, "in.nmea")
            File.WriteAllLines(nmea, lines)
        End If
        Port = Path.Combine(dir, "gnss0")
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Receiver.exe")
        Dim psi As New ProcessStartInfo("socat", String.Format("pty,raw,echo=0,link={0} ""EXEC:mono {1} {2}""", Port, exe, nmea))
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        Socat = Process.Start(psi)
        AddHandler Socat.ErrorDataReceived, Sub(s, e)
                                                SyncLock Written
                                                    Written.AppendLine(e.Data)
                                                End SyncLock
                                            End Sub
        Socat.BeginErrorReadLine()
        Dim limit As Date = Now.AddSeconds(10)
        While Not File.Exists(Port) And Now < limit
            Thread.Sleep(50)
        End While
    End Sub

    Public ReadOnly Property Heard As String
        Get
            SyncLock Written
                Return Written.ToString()
            End SyncLock
        End Get
    End Property

    Public Function Hears(ByVal text As String, Optional ByVal seconds As Double = 10) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            If Heard.Contains(text) Then Return True
            Thread.Sleep(100)
        Loop While Now < limit
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Socat.Kill()
        Catch
        End Try
    End Sub
End Class
