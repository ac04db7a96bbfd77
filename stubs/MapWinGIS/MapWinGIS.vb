' Stand-in for the map rendering ActiveX control (MapWinGIS), which cannot be had here: the types
' and members that Map.vb and Map.Designer.vb use, and no more. Drawing layers are kept and
' painted simply (points and labels on a plain background around Latitude and Longitude); tiles
' and a shapefile's shapes are not drawn.
Imports System.ComponentModel
Imports System.IO
Imports System.Net

Namespace MapWinGIS

    Public Enum tkDrawReferenceList
        dlSpatiallyReferencedList = 1
    End Enum

    Public Enum tkCursorMode
        cmPan = 2
        cmMeasure = 5
    End Enum

    Public Enum tkUnitsOfMeasure
        umMeters = 6
    End Enum

    Public Interface Image
        Property TransparencyPercent As Double
        Function Open(ByVal ImageFileName As String, ByVal FileType As Integer, ByVal InRam As Boolean, ByVal cBack As Object) As Boolean
    End Interface

    ' An image file; it is only opened, never drawn.
    Public Class ImageClass
        Implements Image
        Public Property TransparencyPercent As Double Implements Image.TransparencyPercent
        Public Function Open(ByVal ImageFileName As String, ByVal FileType As Integer, ByVal InRam As Boolean, ByVal cBack As Object) As Boolean Implements Image.Open
            ' True whenever the file exists. Its contents, FileType, InRam and cBack are all
            ' ignored, unlike MapWinGIS, whose Open reads the image and fails on one it cannot
            ' load.
            Return File.Exists(ImageFileName)
        End Function
    End Class

    ' A shapefile layer: Open checks that the file can be read; its shapes are not drawn.
    Public Class ShapefileClass
        Public Property FastMode As Boolean
        Public Function Open(ByVal ShapefileName As String, ByVal cBack As Object) As Boolean
            Try
                ' This only proves the file can be opened for reading, so any readable file opens.
                ' MapWinGIS instead reads the shapes and fails on a file that is not a shapefile.
                File.OpenRead(ShapefileName).Close()
            Catch
                Return False
            End Try
            Return True
        End Function
    End Class

    ' Tile settings are kept; no tile is fetched or drawn.
    Public Class Tiles
        Private ReadOnly _UseCache As New Dictionary(Of Integer, Boolean)
        Private ReadOnly _DoCaching As New Dictionary(Of Integer, Boolean)
        Private ReadOnly _MaxCacheSize As New Dictionary(Of Integer, Double)
        Public Property DiskCacheFilename As String = ""

        Public WriteOnly Property UseCache(ByVal cacheType As Integer) As Boolean
            Set(ByVal value As Boolean)
                _UseCache(cacheType) = value
            End Set
        End Property

        Public WriteOnly Property DoCaching(ByVal cacheType As Integer) As Boolean
            Set(ByVal value As Boolean)
                _DoCaching(cacheType) = value
            End Set
        End Property

        Public WriteOnly Property MaxCacheSize(ByVal cacheType As Integer) As Double
            Set(ByVal value As Double)
                _MaxCacheSize(cacheType) = value
            End Set
        End Property

        ' Really asks the address, with a short timeout: True when any answer comes back.
        Public Function CheckConnection(ByVal url As String) As Boolean
            Try
                Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                request.Method = "HEAD"
                request.Timeout = 2000
                request.GetResponse().Close()
                Return True
            Catch ex As WebException When ex.Response IsNot Nothing
                Return True
            Catch
                Return False
            End Try
        End Function
    End Class

    Public Class Measuring
        Public Property MeasuringType As Integer
    End Class

End Namespace

Namespace AxMapWinGIS

    Public Class AxMap
        Inherits Control
        Implements ISupportInitialize

        Private Class Drawn
            Public X, Y As Double
            Public Size As Integer
            Public Color As UInt32
            Public Text As String
        End Class

        Private ReadOnly Drawings As New Dictionary(Of Integer, List(Of Drawn))
        Private NextHandle As Integer = 0
        Private ReadOnly ShapeLines As New Dictionary(Of Integer, UInt32)
        Private ReadOnly Layers As New List(Of Object)
        Private _Latitude As Double
        Private _Longitude As Double
        Private _CurrentZoom As Integer

        Public Property OcxState As AxHost.State
        Public ReadOnly Property Tiles As New MapWinGIS.Tiles
        Public ReadOnly Property Measuring As New MapWinGIS.Measuring
        Public Property Projection As Integer
        Public Property TileProvider As Integer
        Public Property ReuseTileBuffer As Boolean
        Public Property KnownExtents As Integer
        Public Property CursorMode As MapWinGIS.tkCursorMode = MapWinGIS.tkCursorMode.cmPan
        Public Property ShowCoordinates As Integer
        Public Property MapUnits As MapWinGIS.tkUnitsOfMeasure

        Public Sub New()
            BackColor = Color.Beige
            DoubleBuffered = True
        End Sub

        Public WriteOnly Property Latitude As Double
            Set(ByVal value As Double)
                _Latitude = value
                Invalidate()
            End Set
        End Property

        Public WriteOnly Property Longitude As Double
            Set(ByVal value As Double)
                _Longitude = value
                Invalidate()
            End Set
        End Property

        Public WriteOnly Property CurrentZoom As Integer
            Set(ByVal value As Integer)
                _CurrentZoom = value
                Invalidate()
            End Set
        End Property

        Public WriteOnly Property ShapeLayerLineColor(ByVal layerHandle As Integer) As UInt32
            Set(ByVal value As UInt32)
                ShapeLines(layerHandle) = value
            End Set
        End Property

        ''' <summary>
        ''' The Projection argument is ignored in this stub: every drawing is painted in degrees
        ''' around Latitude and Longitude.
        ''' </summary>
        Public Function NewDrawing(ByVal Projection As MapWinGIS.tkDrawReferenceList) As Integer
            NextHandle += 1
            Drawings(NextHandle) = New List(Of Drawn)
            Return NextHandle
        End Function

        Public Sub ClearDrawing(ByVal DrawHandle As Integer)
            Drawings.Remove(DrawHandle)
            Invalidate()
        End Sub

        Public Sub DrawPointEx(ByVal LayerHandle As Integer, ByVal x As Double, ByVal y As Double, ByVal pixelSize As Integer, ByVal Color As UInt32)
            If Not Drawings.ContainsKey(LayerHandle) Then Exit Sub
            Drawings(LayerHandle).Add(New Drawn With {.X = x, .Y = y, .Size = pixelSize, .Color = Color})
            Invalidate()
        End Sub

        ''' <summary>
        ''' Rotation is ignored and the label is drawn level, unlike MapWinGIS, which turns the
        ''' label by that angle.
        ''' </summary>
        Public Sub DrawLabelEx(ByVal LayerHandle As Integer, ByVal Text As String, ByVal x As Double, ByVal y As Double, ByVal Rotation As Double)
            If Not Drawings.ContainsKey(LayerHandle) Then Exit Sub
            Drawings(LayerHandle).Add(New Drawn With {.X = x, .Y = y, .Text = Text})
            Invalidate()
        End Sub

        ' Under Projection 2 the map units are degrees: x is the longitude, y the latitude.
        Public Function DegreesToProj(ByVal degreesLngX As Double, ByVal degreesLatY As Double, ByRef projX As Double, ByRef projY As Double) As Boolean
            ' The degrees come back unchanged whatever Projection holds, unlike MapWinGIS, which
            ' converts them into the map's projection.
            projX = degreesLngX
            projY = degreesLatY
            Return True
        End Function

        Public Function AddLayer(ByVal Object1 As Object, ByVal Visible As Boolean) As Integer
            Layers.Add(Object1)
            Return Layers.Count - 1
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Degrees shown by the control's width at the current zoom, as on a 256-pixel world.
        Private Function PixelsPerDegree() As Double
            Return 256 * Math.Pow(2, Math.Max(_CurrentZoom, 0)) / 360
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim scale As Double = PixelsPerDegree()
            For Each layer As List(Of Drawn) In Drawings.Values
                For Each d As Drawn In layer
                    Dim px As Single = CSng(Width / 2 + (d.X - _Longitude) * scale)
                    Dim py As Single = CSng(Height / 2 - (d.Y - _Latitude) * scale)
                    If d.Text Is Nothing Then
                        ' The colour is an OLE colour: red in the low byte.
                        Dim c As Color = Color.FromArgb(CInt(d.Color And &HFF), CInt((d.Color >> 8) And &HFF), CInt((d.Color >> 16) And &HFF))
                        Using b As New SolidBrush(c)
                            e.Graphics.FillEllipse(b, px - d.Size / 2.0F, py - d.Size / 2.0F, d.Size, d.Size)
                        End Using
                    Else
                        e.Graphics.DrawString(d.Text, Font, Brushes.Black, px, py)
                    End If
                Next
            Next
        End Sub

    End Class

End Namespace
