Imports System.IO

' The Map window and its logger. ApplicationData is pointed at a folder of the tests' own (Mono
' reads XDG_CONFIG_HOME at each call); the tile cache file there keeps the shapefile dialog shut.
Public Class MapTests
    ''' <summary>
    ''' The path is fixed, so the folder is shared and reused by every test in this class.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "solroza-map")
    Private Shared ReadOnly Pts As String = Path.Combine(Dir, "BrirariaTools", "Points.txt")

    Public Sub New()
        ' xUnit makes a new instance for each test, so the variable is set and the points file
        ' removed before every test, ahead of any window being started.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Dir)
        Directory.CreateDirectory(Path.GetDirectoryName(Pts))
        File.WriteAllText(Path.Combine(Dir, "BrirariaTools", "Utls.db3"), "")
        ' Each test starts with no stored points.
        File.Delete(Pts)
    End Sub

    ' The Seed button.
    Private Shared Function OpenMap(ByVal main As MainForm) As Map
        Return Run(Function()
                       main.ToolStripButton7Click(main, EventArgs.Empty)
                       Return CType(GetField(main, "Mapw"), Map)
                   End Function)
    End Function

    ' Runs a test on the main window started from the settings given, with the Map open.
    Private Shared Sub WithMap(ByVal test As Action(Of MainForm, Map), ByVal ParamArray ini() As String)
        Dim main As MainForm = StartMain(ini)
        Try
            test(main, OpenMap(main))
        Finally
            CloseMain(main)
        End Try
    End Sub

    ' What the map control holds on the drawing layer whose handle the Map's field keeps.
    Private Shared Function Layer(ByVal map As Map, ByVal field As String) As IList
        ' Drawings maps a layer handle to its list of drawn items; the Map's field holds the
        ' handle of the layer wanted.
        Return Run(Function() CType(CType(GetField(GetField(map, "axMap1"), "Drawings"), IDictionary)(GetField(map, field)), IList))
    End Function

    Private Shared Function Drawn(ByVal map As Map, ByVal field As String, ByVal i As Integer, ByVal member As String) As Object
        Return Run(Function() GetField(Layer(map, field)(i), member))
    End Function

    <Fact>
    Public Sub FixDrawsTrackShowsInLoggerAndCommandGoesOut()
        Using rx As New Receiver()
            WithMap(Sub(main, map)
                        Connect(main, rx.Port)
                        ' Fifteen seconds allows for the map's own start-up on top of the first
                        ' fix.
                        Assert.True(WaitFor(Function() Layer(map, "PositLayer").Count >= 2, 15))
                        ' X is the longitude and Y the latitude, each compared to 4 decimals.
                        Assert.Equal(1.51667, CDbl(Drawn(map, "PositLayer", 0, "X")), 4)
                        Assert.Equal(48.1173, CDbl(Drawn(map, "PositLayer", 0, "Y")), 4)
                        Dim lg As Object = GetField(map, "logger1")
                        ' Worked example: ellipsoid height 52.345 + 47.123 - 2 = 97.468 m, times
                        ' 3.28084, gives 319.777 ft.
                        Assert.Equal("319.777 ft", Run(Function() CType(GetField(lg, "label8"), Label).Text))
                        Assert.Equal("0.015 m", Run(Function() CType(GetField(lg, "label9"), Label).Text))
                        Press(lg, "textBox2", "GETVERSION", "Button2Click")
                        Assert.True(rx.Hears("GETVERSION"))
                    End Sub, "-1", "7", "3.28084", "Ellipsoid", "2", "False", "False", "51202")
        End Using
    End Sub

    <Fact>
    Public Sub SourceTableDrawsStationsAndReplacesThem()
        WithMap(Sub(main, map)
                    ' Source-table rows are fed to the handler directly; in each STR row the tenth
                    ' and eleventh fields are latitude and longitude.
                    Run(Sub() CallPrivate(main, "NtriptabRec", "SOURCETABLE 200 OK" & vbCrLf &
                        "STR;MNT1;Paris;RTCM 3;1004(1);2;GPS;NET;FRA;48.1;2.5;0" & vbCrLf &
                        "STR;MNT2;Nantes;RTCM 3;1004(1);2;GPS;NET;FRA;47.2;-1.5;0" & vbCrLf & "ENDSOURCETABLE" & vbCrLf))
                    ' A point and a label per station.
                    Assert.Equal(4, Layer(map, "NTRIPlayer").Count)
                    ' Index 2 is the second station's point and index 3 its label, which holds the
                    ' identifier and the mountpoint on two lines.
                    Assert.Equal(-1.5, CDbl(Drawn(map, "NTRIPlayer", 2, "X")))
                    Assert.Equal(47.2, CDbl(Drawn(map, "NTRIPlayer", 2, "Y")))
                    Assert.Equal("Nantes" & vbCrLf & "MNT2", Drawn(map, "NTRIPlayer", 3, "Text"))
                    Run(Sub() CallPrivate(main, "NtriptabRec", "STR;MNT3;Lyon;RTCM 3;1004(1);2;GPS;NET;FRA;45.7;4.8;0" & vbCrLf & "ENDSOURCETABLE"))
                    ' A new table replaces the old stations instead of adding to them: one station
                    ' leaves two drawings, and no header line is needed.
                    Assert.Equal(2, Layer(map, "NTRIPlayer").Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub LogStoresPointThatNextMapDraws()
        Using rx As New Receiver()
            WithMap(Sub(main, map)
                        Dim lg As Object = GetField(map, "logger1")
                        Dim n As Integer = BoxCount()
                        Press(lg, "textBox1", "Base 1", "Button1Click")
                        ' Logging before any fix is refused with a box.
                        Assert.True(BoxSeen("No position", n))
                        Connect(main, rx.Port)
                        Assert.True(WaitFor(Function() Layer(map, "PositLayer").Count > 0, 15))
                        Press(lg, "textBox1", " ", "Button1Click")
                        Assert.True(BoxSeen("point name", n))
                        ' A blank name is refused and nothing is written.
                        Assert.False(File.Exists(Pts))
                        Press(lg, "textBox1", "Base 1", "Button1Click")
                        ' The file holds a header line, then one line per point: name, latitude,
                        ' longitude, height and one more value; 48.11730167 is 48 + 7.0381/60 to 8
                        ' decimals.
                        Assert.Equal({"Briraria GNSS Tools", "Base 1,48.11730167,1.51667333,52.345,0.015"}, File.ReadAllLines(Pts))
                        Assert.Equal("Base 1", Drawn(map, "SeedLayer", 1, "Text"))
                        Run(Sub() map.Close())
                        ' A fresh Map reads the points file back when it opens.
                        map = OpenMap(main)
                        Assert.Equal(1.51667333, CDbl(Drawn(map, "SeedLayer", 0, "X")), 6)
                        Assert.Equal("Base 1", Drawn(map, "SeedLayer", 1, "Text"))
                    End Sub)
        End Using
    End Sub

    ' The source table and the points file write a decimal point whatever the culture.
    <Fact>
    Public Sub StationsAndStoredPointsKeepTheirPlaceUnderACommaCulture()
        ' The file is written before the map opens, so the map must draw this point on opening.
        File.WriteAllLines(Pts, {"Briraria GNSS Tools", "Base 1,48.11730167,1.51667333,52.345,0.015"})
        ' The culture flows from this thread into what runs on the UI thread.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as its decimal separator, so reading or writing the numbers by
        ' culture would misplace them.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            WithMap(Sub(main, map)
                        Assert.Equal(1.51667333, CDbl(Drawn(map, "SeedLayer", 0, "X")), 6)
                        Run(Sub() CallPrivate(main, "NtriptabRec", "STR;MNT2;Nantes;RTCM 3;1004(1);2;GPS;NET;FRA;47.2;-1.5;0" & vbCrLf))
                        Assert.Equal(47.2, CDbl(Drawn(map, "NTRIPlayer", 0, "Y")))
                    End Sub)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub MeasureSwitchesCursorModeAndBack()
        WithMap(Sub(main, map)
                    Dim ax As Object = GetField(map, "axMap1")
                    ' Each press toggles between measuring and panning, so a second press restores
                    ' pan; CursorMode is read late-bound on the UI thread.
                    Run(Sub() map.Button1Click(map, EventArgs.Empty))
                    Assert.Equal("cmMeasure", Run(Function() ax.CursorMode.ToString()))
                    Run(Sub() map.Button1Click(map, EventArgs.Empty))
                    Assert.Equal("cmPan", Run(Function() ax.CursorMode.ToString()))
                End Sub)
    End Sub

End Class
