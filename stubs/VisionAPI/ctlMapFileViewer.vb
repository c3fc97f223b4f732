' Stand-in for VisionAPI.ctlMapFileViewer (the maker's own map image viewer, not to be had): shows a map
' image (Filename) fitted to the control, georeferenced by the standard world file beside it (same name,
' .pgw/.jgw/.wld or .pngw/.jpgw: pixel width, two rotations, pixel height (negative), then longitude and
' latitude of the top-left pixel centre; rotations are taken as 0). Zoom (1 = whole image, each step
' doubles) and MapCenter (X = longitude, Y = latitude) choose what is seen; MapBounds is what is seen and
' MapChanged is raised whenever it changes and when an image is loaded. The other designer properties are
' kept as set.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms

Namespace VisionAPI

    Public Class ctlMapFileViewer
        Inherits UserControl

        Public Enum GPSFormat
            [Decimal]
        End Enum

        Public Enum TrackSmoothing
            High
        End Enum

        Public Enum ZoomLocation
            TopRight
        End Enum

        Public Event MapChanged(MapBounds As RectangleD)

        Private Const MaxZoom As Integer = 20

        Private _filename As String = ""
        Private _image As Bitmap
        Private _loadError As String = ""
        Private _georeferenced As Boolean
        Private _pixelX As Double = 1   ' degrees of longitude per image pixel
        Private _pixelY As Double = -1  ' degrees of latitude per image pixel (negative: north up)
        Private _originX As Double      ' longitude of the image's left edge
        Private _originY As Double      ' latitude of the image's top edge
        Private _zoom As Integer = 1
        Private _center As PointF
        Private _lastBounds As RectangleD

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public Property AllowAddProbes As Boolean
        Public Property AllowKMLImport As Boolean
        Public Property ArcLengths As Integer
        Public Property Coordinates As GPSFormat
        Public Property DrawLastTrackPoint As Boolean
        Public Property DrawTrackingPoints As Boolean
        Public Property ShowProbeTips As Boolean
        Public Property ShowTrackingMenu As Boolean
        Public Property TrackAveraging As TrackSmoothing
        Public Property ZoomControl As ZoomLocation

        ''' <summary>The map image; setting it loads the image and its world file and shows the whole image.</summary>
        Public Property Filename As String
            Get
                Return _filename
            End Get
            Set(value As String)
                _filename = If(value, "")
                LoadMap()
                ' A loaded image is a new view: MapChanged is raised even when its bounds are the last ones.
                UpdateView(_image IsNot Nothing)
            End Set
        End Property

        ''' <summary>1 shows the whole image; each step up doubles the magnification.</summary>
        Public Property Zoom As Integer
            Get
                Return _zoom
            End Get
            Set(value As Integer)
                _zoom = Math.Max(1, Math.Min(MaxZoom, value))
                UpdateView()
            End Set
        End Property

        ''' <summary>Centre of the view: X = longitude, Y = latitude, in degrees.</summary>
        Public Property MapCenter As PointF
            Get
                Return _center
            End Get
            Set(value As PointF)
                _center = value
                UpdateView()
            End Set
        End Property

        ''' <summary>
        ''' Degrees seen over the whole control: Left/Top at client pixel (0, 0), Right/Bottom at
        ''' (Width, Height), the same linear mapping the image is drawn with (all 0 with no georeferenced image).
        ''' </summary>
        Public ReadOnly Property MapBounds As RectangleD
            Get
                Dim b As New RectangleD()
                If _image Is Nothing OrElse Not _georeferenced Then Return b
                Dim s As Double = ViewScale()
                b.Left = ScreenToLon(0, s)
                b.Right = ScreenToLon(Width, s)
                b.Top = ScreenToLat(0, s)
                b.Bottom = ScreenToLat(Height, s)
                Return b
            End Get
        End Property

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            UpdateView()
        End Sub

        Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
            MyBase.OnClientSizeChanged(e)
            UpdateView()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _image Is Nothing Then
                If _loadError.Length > 0 Then e.Graphics.DrawString(_loadError, Font, Brushes.Red, 4, 4)
                Return
            End If
            Dim s As Double = ViewScale()
            ' The whole image on screen, then only the part that falls inside the client area.
            Dim full As New RectangleF(CSng(LonToScreen(_originX, s)), CSng(LatToScreen(_originY, s)),
                                       CSng(_image.Width * s), CSng(_image.Height * s))
            Dim dest As RectangleF = RectangleF.Intersect(full, New RectangleF(0, 0, ClientSize.Width, ClientSize.Height))
            If dest.Width <= 0 OrElse dest.Height <= 0 Then Return
            Dim src As New RectangleF(CSng((dest.X - full.X) / s), CSng((dest.Y - full.Y) / s),
                                      CSng(dest.Width / s), CSng(dest.Height / s))
            e.Graphics.DrawImage(_image, dest, src, GraphicsUnit.Pixel)
        End Sub

        ' Loads the image and its world file; the view goes back to the whole image.
        Private Sub LoadMap()
            If _image IsNot Nothing Then _image.Dispose()
            _image = Nothing
            _loadError = ""
            _georeferenced = False
            _zoom = 1
            If _filename.Length = 0 Then Return
            Try
                Using fs As FileStream = File.OpenRead(_filename), img As Image = Image.FromStream(fs)
                    _image = New Bitmap(img)
                End Using
            Catch ex As Exception
                _loadError = "Cannot load map image " & _filename & ": " & ex.Message
                Invalidate()
                Return
            End Try
            _georeferenced = ReadWorldFile()
            If Not _georeferenced Then
                ' Without a world file the image is only shown, in its own pixel units.
                _pixelX = 1 : _pixelY = -1 : _originX = 0 : _originY = 0
            End If
            _center = New PointF(CSng(_originX + _pixelX * _image.Width / 2), CSng(_originY + _pixelY * _image.Height / 2))
        End Sub

        Private Function ReadWorldFile() As Boolean
            Dim ext As String = Path.GetExtension(_filename).TrimStart("."c)
            Dim candidates As New List(Of String)
            If ext.Length > 0 Then
                candidates.Add(ext.Substring(0, 1) & ext.Substring(ext.Length - 1) & "w")   ' .pgw, .jgw
                candidates.Add(ext & "w")                                                   ' .pngw, .jpgw
            End If
            candidates.Add("wld")
            For Each c As String In candidates
                For Each name As String In {Path.ChangeExtension(_filename, c.ToLowerInvariant()), Path.ChangeExtension(_filename, c.ToUpperInvariant())}
                    If Not File.Exists(name) Then Continue For
                    Dim v As New List(Of Double)
                    For Each line As String In File.ReadAllLines(name)
                        Dim d As Double
                        If line.Trim().Length = 0 Then Continue For
                        If Not Double.TryParse(line.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Exit For
                        v.Add(d)
                    Next
                    If v.Count < 6 OrElse v(0) = 0 OrElse v(3) = 0 Then Continue For
                    _pixelX = v(0)
                    _pixelY = v(3)
                    _originX = v(4) - v(0) / 2
                    _originY = v(5) - v(3) / 2
                    Return True
                Next
            Next
            Return False
        End Function

        ' Screen pixels per image pixel: the image fitted to the client area, times 2^(Zoom - 1).
        Private Function ViewScale() As Double
            If _image Is Nothing Then Return 1
            Dim fit As Double = Math.Min(Math.Max(1, ClientSize.Width) / _image.Width, Math.Max(1, ClientSize.Height) / _image.Height)
            Return fit * 2 ^ (ViewZoom() - 1)
        End Function

        ' Without a world file the program's coordinates mean nothing here: show the whole image, centred.
        Private Function ViewZoom() As Integer
            Return If(_georeferenced, _zoom, 1)
        End Function

        Private Function ViewCenter() As PointF
            If _georeferenced OrElse _image Is Nothing Then Return _center
            Return New PointF(CSng(_pixelX * _image.Width / 2), CSng(_pixelY * _image.Height / 2))
        End Function

        ' MapCenter sits at the middle of the client area.
        Private Function ScreenToLon(x As Double, s As Double) As Double
            Return ViewCenter().X + (x - ClientSize.Width / 2) * _pixelX / s
        End Function

        Private Function ScreenToLat(y As Double, s As Double) As Double
            Return ViewCenter().Y + (y - ClientSize.Height / 2) * _pixelY / s
        End Function

        Private Function LonToScreen(lon As Double, s As Double) As Double
            Return ClientSize.Width / 2 + (lon - ViewCenter().X) * s / _pixelX
        End Function

        Private Function LatToScreen(lat As Double, s As Double) As Double
            Return ClientSize.Height / 2 + (lat - ViewCenter().Y) * s / _pixelY
        End Function

        Private Sub UpdateView(Optional always As Boolean = False)
            Invalidate()
            Dim b As RectangleD = MapBounds
            If Not always AndAlso b.Left = _lastBounds.Left AndAlso b.Right = _lastBounds.Right AndAlso
               b.Top = _lastBounds.Top AndAlso b.Bottom = _lastBounds.Bottom Then Return
            _lastBounds = b
            RaiseEvent MapChanged(b)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _image IsNot Nothing Then _image.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
