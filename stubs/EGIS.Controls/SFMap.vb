' Stand-in for EGIS.Controls, the EGIS map control library that cannot be had: SFMap, a control
' that shows shapefile layers. The view is one linear transform: ZoomLevel is pixels per degree and
' CentrePoint2D the point (longitude, latitude in degrees) at the middle of the control; pixel x
' grows eastward and pixel y downward while latitude grows upward. It paints the background and
' each layer's records (see ShapeFile.Render); it draws no labels or symbols. With
' PanSelectMode.Pan a left-button drag moves the map. RenderQuality picks anti-aliasing;
' UseMercatorProjection is kept as set (the map is always drawn in plain degrees).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports EGIS.ShapeFileLib

Namespace EGIS.Controls

    Public Class SFMap
        Inherits UserControl

        ' Pixel positions are kept within this range so far-off points cannot overflow the drawing.
        Private Const PixelLimit As Single = 1000000.0F

        Private ReadOnly layers As New List(Of ShapeFile)
        Private zoom As Double = 1
        Private centre As PointD
        Private backColour As Color = Color.White
        Private quality As RenderQuality = RenderQuality.Auto
        Private dragging As Boolean
        Private dragFrom As Point

        ''' <summary>Raised when a shapefile is added or the shapefiles are cleared.</summary>
        Public Event ShapeFilesChanged As EventHandler
        ''' <summary>Raised when ZoomLevel changes.</summary>
        Public Event ZoomLevelChanged As EventHandler

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        ''' <summary>
        ''' Loads a shapefile (with its .dbf) as a new layer drawn above the others and returns it.
        ''' name is not used; labelFieldName becomes the layer's RenderSettings.FieldName.
        ''' </summary>
        Public Function AddShapeFile(path As String, name As String, labelFieldName As String) As ShapeFile
            Dim layer As New ShapeFile(path)
            layer.RenderSettings.FieldName = labelFieldName
            layers.Add(layer)
            Invalidate()
            RaiseEvent ShapeFilesChanged(Me, EventArgs.Empty)
            Return layer
        End Function

        Public Sub ClearShapeFiles()
            If layers.Count = 0 Then Return
            layers.Clear()
            Invalidate()
            RaiseEvent ShapeFilesChanged(Me, EventArgs.Empty)
        End Sub

        <Browsable(False)>
        Public ReadOnly Property ShapeFileCount As Integer
            Get
                Return layers.Count
            End Get
        End Property

        ''' <summary>The bounds in degrees of all loaded shapefiles (all zero when none is loaded).</summary>
        <Browsable(False)>
        Public ReadOnly Property Extent As RectangleD
            Get
                If layers.Count = 0 Then Return New RectangleD
                Dim left As Double = layers.Min(Function(l) l.Extent.Left)
                Dim right As Double = layers.Max(Function(l) l.Extent.Right)
                Dim bottom As Double = layers.Min(Function(l) l.Extent.Bottom)
                Dim top As Double = layers.Max(Function(l) l.Extent.Top)
                Dim r As RectangleD
                r.X = left
                r.Y = bottom
                r.Width = right - left
                r.Height = top - bottom
                Return r
            End Get
        End Property

        ''' <summary>The same as Extent: the map is drawn in plain degrees, without projection.</summary>
        <Browsable(False)>
        Public ReadOnly Property ProjectedExtent As RectangleD
            Get
                Return Extent
            End Get
        End Property

        ''' <summary>Pixels per degree. Values that are not positive numbers are ignored.</summary>
        Public Property ZoomLevel As Double
            Get
                Return zoom
            End Get
            Set(value As Double)
                SetZoomAndCentre(value, centre)
            End Set
        End Property

        ''' <summary>The point, in degrees (X longitude, Y latitude), shown at the middle of the map.</summary>
        Public Property CentrePoint2D As PointD
            Get
                Return centre
            End Get
            Set(value As PointD)
                centre = value
                Invalidate()
            End Set
        End Property

        Public Sub SetZoomAndCentre(zoom As Double, centre As PointD)
            Me.centre = centre
            Invalidate()
            If zoom > 0 AndAlso Not Double.IsInfinity(zoom) AndAlso zoom <> Me.zoom Then
                Me.zoom = zoom
                RaiseEvent ZoomLevelChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>Centres the map on Extent and zooms so that all of it just fits.</summary>
        Public Sub ZoomToFullExtent()
            If layers.Count = 0 Then Return
            Dim r As RectangleD = Extent
            Dim fit As Double = Double.PositiveInfinity
            If r.Width > 0 Then fit = ClientSize.Width / r.Width
            If r.Height > 0 Then fit = Math.Min(fit, ClientSize.Height / r.Height)
            ' With no size to fit (a single point, or no client area) the zoom stays as it is.
            If fit <= 0 OrElse Double.IsInfinity(fit) Then fit = zoom
            SetZoomAndCentre(fit, New PointD(r.X + r.Width / 2, r.Y + r.Height / 2))
        End Sub

        ''' <summary>The point in degrees under a pixel of the map (0, 0 is its top-left corner).</summary>
        Public Function PixelCoordToGisPoint(pt As Point) As PointD
            Return New PointD(centre.X + (pt.X - ClientSize.Width / 2.0) / zoom,
                              centre.Y - (pt.Y - ClientSize.Height / 2.0) / zoom)
        End Function

        Private Function GisPointToPixel(pt As PointD) As PointF
            Dim x As Double = (pt.X - centre.X) * zoom + ClientSize.Width / 2.0
            Dim y As Double = ClientSize.Height / 2.0 - (pt.Y - centre.Y) * zoom
            Return New PointF(CSng(Math.Max(-PixelLimit, Math.Min(PixelLimit, x))),
                              CSng(Math.Max(-PixelLimit, Math.Min(PixelLimit, y))))
        End Function

        Public Property MapBackColor As Color
            Get
                Return backColour
            End Get
            Set(value As Color)
                backColour = value
                Invalidate()
            End Set
        End Property

        Public Property RenderQuality As RenderQuality
            Get
                Return quality
            End Get
            Set(value As RenderQuality)
                quality = value
                Invalidate()
            End Set
        End Property

        Public Property PanSelectMode As PanSelectMode = PanSelectMode.Pan

        Public Property UseMercatorProjection As Boolean

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.Clear(backColour)
            g.SmoothingMode = If(quality = RenderQuality.Low, SmoothingMode.None, SmoothingMode.AntiAlias)
            ' The area in view in degrees, with a margin for point markers on the edge.
            Dim topLeft As PointD = PixelCoordToGisPoint(New Point(-20, -20))
            Dim bottomRight As PointD = PixelCoordToGisPoint(New Point(ClientSize.Width + 20, ClientSize.Height + 20))
            Dim visible As RectangleD
            visible.X = topLeft.X
            visible.Y = bottomRight.Y
            visible.Width = bottomRight.X - topLeft.X
            visible.Height = topLeft.Y - bottomRight.Y
            For Each layer As ShapeFile In layers
                layer.Render(g, visible, AddressOf GisPointToPixel)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If PanSelectMode = PanSelectMode.Pan AndAlso e.Button = MouseButtons.Left Then
                dragging = True
                dragFrom = e.Location
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If dragging Then
                CentrePoint2D = New PointD(centre.X - (e.X - dragFrom.X) / zoom, centre.Y + (e.Y - dragFrom.Y) / zoom)
                dragFrom = e.Location
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            dragging = False
            MyBase.OnMouseUp(e)
        End Sub
    End Class

End Namespace
