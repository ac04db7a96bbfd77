Imports System.Math
Imports AxMapWinGIS
Imports System.IO

Public Class Map

    ' ------------------------------------------------
    '     OBJETS ET VARIABLES GLOBALES DE LA CLASSE 
    ' ------------------------------------------------


    Private _GGA As String
    Private _Vtg As String
    Private _Gst As String
    Private NTRIPlayer As Integer
    Private PositLayer As Integer
    Private SeedLayer As Integer
    Private ShpLayer As Integer
    Private UsrDataFolder As String

    ' ------------------------------------------------
    '     PROPRIETES (ACCESSOR) DE LA CLASSE
    ' ------------------------------------------------

    Public WriteOnly Property GGA As String
        Set(ByVal value As String)
            _GGA = value
            ' Every GGA assignment draws a point and forwards the stored VTG and GST to the
            ' logger.
            Display()
        End Set
    End Property

    Public WriteOnly Property VTG As String
        Set(ByVal value As String)
            ' This is only stored. It reaches the logger on the next GGA through Display.
            _Vtg = value
        End Set
    End Property

    Public WriteOnly Property NtripTable As String
        Set(ByVal value As String)
            PlotTable(value)
        End Set
    End Property


    Public WriteOnly Property GST As String
        Set(ByVal value As String)
            _Gst = value
        End Set
    End Property

    Public WriteOnly Property Href As String
        Set(ByVal value As String)
            logger1.Href = value
        End Set
    End Property

    Public WriteOnly Property Hunit As Double
        Set(ByVal value As Double)
            logger1.Hunit = value
        End Set
    End Property


    Public WriteOnly Property Aoffset As Double
        Set(ByVal value As Double)
            logger1.Aoffset = value
        End Set
    End Property

    ' -------------------------
    '  Evenements de la classe
    ' -------------------------

    Public Event Tosend(ByVal Tsend As String)


    ' -------------------------
    '  CONSTRUCTEUR
    ' -------------------------

    Public Sub New()
        InitializeComponent()
    End Sub


    ' ------------------------------------------------
    '     PROCEDURES ET FONCTIONS DE LA CLASSE 
    ' ------------------------------------------------


    Sub MapLoad(ByVal sender As Object, ByVal e As EventArgs)

        UsrDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\BrirariaTools"
        If Not Directory.Exists(UsrDataFolder) Then Directory.CreateDirectory(UsrDataFolder)
        ' From here on, UsrDataFolder holds the tile cache file path, not the folder.
        UsrDataFolder += "\Utls.db3"

        ' Verifie si on trouve un fichier Database pour la mise en cache tuiles OSM
        If Not axMap1.Tiles.CheckConnection("http://google.com") And Not File.Exists(UsrDataFolder) Then
            ' pas d'acces internet ni de fichier db
            ' charge une base shp (pour test) -  il faut un fichier shp de la region A LA BONNE PROJECTION !!! (ex. WGS84)
            loadShp()
            ' On bascule en projection plane ref. degrés
            axMap1.Projection = 2
        Else
            ' fichier db present projection plane degres
            axMap1.Projection = 2
            ' With the cache file present, tiles already stored on disk can still be shown when
            ' offline.
            axMap1.TileProvider = 0
            ' Index 0 is the memory cache and 1 the disk cache file set below.
            axMap1.Tiles.UseCache(1) = True
            axMap1.Tiles.UseCache(0) = True
            axMap1.Tiles.DoCaching(1) = True
            axMap1.Tiles.DoCaching(0) = True
            axMap1.Tiles.MaxCacheSize(0) = 100
            axMap1.Tiles.MaxCacheSize(1) = 500
            axMap1.Tiles.DiskCacheFilename = UsrDataFolder
            axMap1.ReuseTileBuffer = True


            ' A Nothing string compares equal to "" in VB, so a GGA not yet received takes the
            ' overview branch.
            If _GGA <> "" Then
                Dim TrameASC() As String = _GGA.Split(",")
                If TrameASC(2) <> "" Then
                    axMap1.Latitude = InfoGNSS.Degrees(TrameASC(2), TrameASC(3))
                    axMap1.Longitude = InfoGNSS.Degrees(TrameASC(4), TrameASC(5))
                    axMap1.CurrentZoom = 12
                End If
            Else
                ' pas de position, affiche la vue generale
                axMap1.KnownExtents = 37
                axMap1.CurrentZoom = 2
            End If
        End If

        ' creer un nouveau Layer dessin pour afficher la position
        NTRIPlayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        ' These drawing layers are created after the view is set up. Display and PlotTable rely on
        ' these handles.
        PositLayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        SeedLayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)


        logger1.SoftName = "Briraria GNSS Tools"

        ' The handler is attached before LoadPt so that a list raised while loading is drawn.
        AddHandler logger1.NewDtaList, AddressOf Logger1NewDtaList

        logger1.LoadPt()

    End Sub

    ' --------------------------------------------------------
    '   Charge l'image des points
    ' --------------------------------------------------------

    Private Function LoadImageSeed() As MapWinGIS.Image
        Dim Img As MapWinGIS.Image = New MapWinGIS.ImageClass
        Img.Open(Application.StartupPath & "\Icons\target2.png", 2, False, Nothing)
        Img.TransparencyPercent = 50
        Return Img
    End Function

    ' --------------------------------------------------------
    '   Convertit les degrés minute en degrés decimaux
    ' --------------------------------------------------------

    Private Function ConvertToDDdd(ByVal Valeur As String, ByVal Sgn As String) As Double
        Dim deg, mtemp As Double
        Dim min2 As Double

        ' NMEA packs degrees and minutes as dddmm.mmmm. For example "4807.038" gives 48.07038, so
        ' 48 degrees and 7.038 minutes, which is 48 + 7.038/60 = 48.1173. NMEA always writes a
        ' decimal point, whatever the regional settings.
        mtemp = Double.Parse(Valeur, Globalization.CultureInfo.InvariantCulture) / 100
        deg = Math.Truncate(mtemp)
        min2 = (mtemp - deg)

        min2 *= 100

        deg += min2 / 60  'ajoute les minutes

        ' Any other hemisphere letter, including an empty one, leaves the value positive.
        If Sgn = "S" Or Sgn = "W" Then deg = -deg

        Return deg

    End Function

    ' --------------------------------------------------------
    '   Dessine les points entrée table NTRIP
    ' --------------------------------------------------------
    Private Function PlotTable(ByVal table As String) As Boolean

        Dim Lat, Lon As Double
        Dim ColorP1 As UInt32
        Dim X, Y As Double
        ' on nettoie les data
        table = table.Replace(ControlChars.Lf, Nothing)

        ' Line feeds are stripped first, so CRLF-terminated lines split cleanly on CR.
        Dim Tbl() As String = table.Split(ControlChars.Cr)
        Dim StrData() As String
        ColorP1 = Convert.ToUInt32(RGB(255, 0, 0))
        axMap1.ClearDrawing(NTRIPlayer)
        ' ClearDrawing drops the old handle, so the field must take the new one or later draws go
        ' to a removed layer.
        NTRIPlayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        For Each Data As String In Tbl
            If Data.Contains("STR") Then
                StrData = Data.Split(";")
                ' A line that is too short or does not convert is skipped by the empty Catch.
                Try

                    ' In a sourcetable STR line, field 9 is latitude and field 10 longitude in
                    ' decimal degrees, with a decimal point. The label shows field 2 above field 1.
                    Lat = Double.Parse(StrData(9), Globalization.CultureInfo.InvariantCulture)
                    Lon = Double.Parse(StrData(10), Globalization.CultureInfo.InvariantCulture)
                    axMap1.DegreesToProj(Lon, Lat, X, Y)
                    axMap1.DrawPointEx(NTRIPlayer, X, Y, 5, ColorP1)
                    axMap1.DrawLabelEx(NTRIPlayer, StrData(2) & ControlChars.CrLf & StrData(1), X, Y + 20, 0)

                Catch
                End Try
            End If
        Next
        Return True

    End Function


    ' --------------------------------------------------------
    '   Affiche les infos position sur la map
    ' --------------------------------------------------------

    Private Sub Display()
        Dim Lat, Lon As Double
        Dim Xc, Yc As Double
        Dim ColorP1 As UInt32
        ' Fields 2 to 5 are latitude, N/S, longitude and E/W. The sentence must have at least
        ' three fields, or indexing field 2 throws.
        Dim TrameASC() As String = _GGA.Split(",")

        ColorP1 = Convert.ToUInt32(RGB(0, 0, 255))
        ' An empty latitude field means no fix. Nothing is drawn or recentred, and Lat/Lon stay
        ' zero.
        If TrameASC(2) <> "" Then

            Lat = InfoGNSS.Degrees(TrameASC(2), TrameASC(3))
            Lon = InfoGNSS.Degrees(TrameASC(4), TrameASC(5))


            axMap1.DegreesToProj(Lon, Lat, Xc, Yc)


            ' Points accumulate on PositLayer with every GGA until Refresh clears the layer.
            axMap1.DrawPointEx(PositLayer, Xc, Yc, 5, ColorP1)

            ' rafraichi le logger avec les données
            logger1.GGA = _GGA

        End If
        ' rafraichi le logger avec les données
        If _Vtg IsNot Nothing Then logger1.Vtg = _Vtg
        If _Gst IsNot Nothing Then logger1.GST = _Gst
        ' recentre la vue sur la position
        If checkBox2.Checked And TrameASC(2) <> "" Then
            axMap1.Latitude = Lat
            axMap1.Longitude = Lon
        End If
    End Sub

    ' --------------------------------------------------------
    '   pour afficher les points depuis le log externe
    ' --------------------------------------------------------
    Public Sub Logger1NewDtaList(ByVal DtaList() As String)
        Dim ColorP1 As UInt32
        Dim X, Y As Double
        Dim Tdata() As String


        ColorP1 = Convert.ToUInt32(RGB(255, 255, 0))
        axMap1.ClearDrawing(SeedLayer)
        SeedLayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        For Each data As String In DtaList

            ' Each entry is expected as name,latitude,longitude, written with a decimal point. There
            ' is no Try here, so a malformed entry throws.
            Tdata = data.Split(",")

            ' DegreesToProj takes longitude first, which is why field 2 comes before field 1.
            axMap1.DegreesToProj(Double.Parse(Tdata(2), Globalization.CultureInfo.InvariantCulture), Double.Parse(Tdata(1), Globalization.CultureInfo.InvariantCulture), X, Y)
            axMap1.DrawPointEx(SeedLayer, X, Y, 5, ColorP1)
            axMap1.DrawLabelEx(SeedLayer, Tdata(0), X, Y + 20, 0)

        Next

    End Sub

    ' --------------------------------------------------------
    '   Evènements
    ' --------------------------------------------------------

    ' pour passer en mode mesure 
    Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The mode is tracked only by the button text, so both texts here must stay matched.
        If button1.Text = "Measure" Then
            axMap1.CursorMode = MapWinGIS.tkCursorMode.cmMeasure
            ' Measuring type 0 is used for distance measuring.
            axMap1.Measuring.MeasuringType = 0
            button1.Text = "End Measure"
        Else
            axMap1.CursorMode = MapWinGIS.tkCursorMode.cmPan
            button1.Text = "Measure"
        End If
    End Sub

    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        ' efface tt les points
        axMap1.ClearDrawing(PositLayer)
        ' creer un nouveau Layer dessin pour afficher la position
        PositLayer = axMap1.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)

    End Sub

    ' affichage des cooordonnées retro eclairage sur la vue
    Public Sub CheckBox1CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If checkBox1.Checked Then
            axMap1.ShowCoordinates = 2
        Else
            axMap1.ShowCoordinates = 0
        End If

    End Sub

    Public Sub Logger1ToSend(ByVal Txt As String)
        ' CrLf is appended so each outgoing text ends as a complete line.
        RaiseEvent Tosend(Txt & ControlChars.CrLf)
    End Sub


    ' ----------------
    ' FONCTIONS'
    ' ----------------

    Private Function loadShp() As Boolean
        Dim Color As UInt32
        ' choisi la couleur des contours
        Color = Convert.ToUInt32(RGB(128, 128, 128))

        openFileDialog1.Filter = "Shape Files (*.shp)|*.shp|All Files (*.*)|*.*"
        ' The name is cleared before showing the dialog, so an empty name afterwards means the
        ' dialog was cancelled.
        openFileDialog1.FileName = ""
        openFileDialog1.ShowDialog()


        If openFileDialog1.FileName = "" Then Return False

        'place le curseur dablier
        Cursor = Cursors.WaitCursor


        Try
            Dim pLayer As New MapWinGIS.ShapefileClass


            axMap1.MapUnits = MapWinGIS.tkUnitsOfMeasure.umMeters

            ' Open the vector layer with the MapWinGIS.
            pLayer.Open(openFileDialog1.FileName, Nothing)


            pLayer.FastMode = True


            ' on affiche le shp a l'ecran
            ShpLayer = axMap1.AddLayer(pLayer, True)

            axMap1.ShapeLayerLineColor(ShpLayer) = Color

        Catch ex As Exception
            ' The cursor is restored here and again below, so a failed open does not leave the
            ' wait cursor.
            Cursor = Cursors.Arrow
            ' Something went wrong. Pop up that the map could not be opened.
            MsgBox("Unable to open map", MsgBoxStyle.Critical, "Briraria GNSS Tools")

        End Try


        Cursor = Cursors.Arrow
        Return True

    End Function

End Class
